' Holds the display settings of a connected dimension style: stroke and fill for the dimension
' line; glyph, fill, background and border for its text; stroke and fill for the extension lines;
' and distances, tick size and kind, and decimal count. The constructor chain gives every field a
' default. The serialization constructor reads, under the same named keys, what AddObjectData
' writes, so a stored style round-trips field by field. Clone and Equals cover the same field set.
' Every setter ignores unchanged input; otherwise it stores the value and calls
' SegnalaStileCambiato, and object setters also point the new object's Stile at this style.
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports System.ComponentModel

''' <summary>
''' Stile che impone le caratteristiche di visualizzazione di una quota connessa.
''' </summary>
<Serializable()> _
Public NotInheritable Class CadStileQuotaConnessa
    Inherits CadStile

    Public Sub New()
        ' Delegates to the full constructor with an empty name, index -1 and both flags True, so
        ' all defaults are set in one place.
        Me.New(String.Empty, -1, True, True)
    End Sub

    ''' <summary>
    ''' Each sub-object is created with Me as its owner, the same link the setters and Clone set up.
    ''' These defaults must stay in step with the DefaultValue attributes and ResetStileTacche:
    ''' NumeroDecimali 2, DimensioniTacche 2, DistanzaEstensione 2, LunghezzaMaxEstensione 40,
    ''' DistanzaTestoLinea 0 and StileTacche Verticale. If they drift, the property grid shows a
    ''' fresh style as modified or treats a real change as the default.
    ''' </summary>
    Friend Sub New(ByVal nome As String, ByVal ind As Integer, ByVal vis As Boolean, ByVal pro As Boolean)
        MyBase.New(nome, ind, vis, pro)
        ' The dimension line stroke starts at 0.2 and the extension line stroke at 0.1.
        m_litr = New CadDatiTratto(Me, 0.2F)
        m_liua = False
        m_lida = New CadDatiTinta(Me)
        ' Text starts with the Arial glyph at size 4.0, and every Usa flag starts False.
        m_tedt = New CadDatiGlifo(Me, "Arial", 4.0F)
        m_teur = False
        m_tert = New CadDatiTinta(Me)
        m_teus = False
        m_teds = New CadDatiTinta(Me)
        m_teub = False
        m_tedbt = New CadDatiTratto(Me, 0.2F)
        m_tedbs = New CadDatiTinta(Me)
        m_estr = New CadDatiTratto(Me, 0.1F)
        m_esua = False
        m_esda = New CadDatiTinta(Me)
        m_dtl = 0.0F
        m_dst = False
        m_dta = 2.0F
        ' Verticale is also the value ResetStileTacche restores and the value
        ' ShouldSerializeStileTacche treats as the default.
        m_tta = Cad.TipoTacca.Verticale
        m_tand = 2
        m_dpe = 2.0F
        m_lme = 40.0F
    End Sub

    ''' <summary>
    ''' Reads back each key that AddObjectData writes. Names and getter types must match exactly,
    ''' and a key missing from the stream makes SerializationInfo throw, so any new field needs both
    ''' methods changed together. Fields are assigned directly here, so loading raises no change
    ''' notice.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' The base restores its own data before this subclass reads its fields.
        MyBase.New(info, context)
        m_litr = CType(info.GetValue("LinDatiStileLinea", GetType(CadDatiTratto)), CadDatiTratto)
        m_liua = info.GetBoolean("LinUsaDatiArea")
        m_lida = CType(info.GetValue("LinDatiStileArea", GetType(CadDatiTinta)), CadDatiTinta)

        m_tedt = CType(info.GetValue("TesDatiStileTesto", GetType(CadDatiGlifo)), CadDatiGlifo)
        m_teur = info.GetBoolean("TesUsaDatiAreaTesto")
        m_tert = CType(info.GetValue("TesDatiAreaTesto", GetType(CadDatiTinta)), CadDatiTinta)
        m_teus = info.GetBoolean("TesUsaSfondo")
        m_teds = CType(info.GetValue("TesDatiSfondo", GetType(CadDatiTinta)), CadDatiTinta)

        m_teub = info.GetBoolean("TesUsaBordo")
        m_tedbt = CType(info.GetValue("TesDatiBordoLinea", GetType(CadDatiTratto)), CadDatiTratto)
        m_tedbs = CType(info.GetValue("TesDatiBordoArea", GetType(CadDatiTinta)), CadDatiTinta)

        m_estr = CType(info.GetValue("EstDatiStileLinea", GetType(CadDatiTratto)), CadDatiTratto)
        m_esua = info.GetBoolean("EstUsaDatiArea")
        m_esda = CType(info.GetValue("EstDatiStileArea", GetType(CadDatiTinta)), CadDatiTinta)

        m_dtl = info.GetSingle("DistanzaTestoLinea")
        m_dst = info.GetBoolean("DisegnaSoloTesto")
        m_dta = info.GetSingle("DimensioniTacca")
        ' The enum is read with GetValue and its type, then cast back to TipoTacca.
        m_tta = CType(info.GetValue("StileTacca", GetType(Cad.TipoTacca)), Cad.TipoTacca)
        ' Read with GetByte to match the Byte field that AddObjectData stores.
        m_tand = info.GetByte("NumeroDecimali")
        m_dpe = info.GetSingle("DistanzaEstensione")
        m_lme = info.GetSingle("LunghezzaMaxEstensione")
    End Sub

    ''' <summary>
    ''' Writes this subclass's fields under fixed key strings. Those strings are the stored format,
    ''' so renaming one stops earlier saved styles from loading.
    ''' </summary>
    Protected Overrides Sub AddObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Passing the declared type records each sub-object under CadDatiTratto, CadDatiTinta or
        ' CadDatiGlifo, the type the constructor asks for when reading.
        info.AddValue("LinDatiStileLinea", m_litr, GetType(CadDatiTratto))
        info.AddValue("LinUsaDatiArea", m_liua)
        info.AddValue("LinDatiStileArea", m_lida, GetType(CadDatiTinta))

        info.AddValue("TesDatiStileTesto", m_tedt, GetType(CadDatiGlifo))
        info.AddValue("TesUsaDatiAreaTesto", m_teur)
        info.AddValue("TesDatiAreaTesto", m_tert, GetType(CadDatiTinta))
        info.AddValue("TesUsaSfondo", m_teus)
        info.AddValue("TesDatiSfondo", m_teds, GetType(CadDatiTinta))

        info.AddValue("TesUsaBordo", m_teub)
        info.AddValue("TesDatiBordoLinea", m_tedbt, GetType(CadDatiTratto))
        info.AddValue("TesDatiBordoArea", m_tedbs, GetType(CadDatiTinta))

        info.AddValue("EstDatiStileLinea", m_estr, GetType(CadDatiTratto))
        info.AddValue("EstUsaDatiArea", m_esua)
        info.AddValue("EstDatiStileArea", m_esda, GetType(CadDatiTinta))

        info.AddValue("DistanzaTestoLinea", m_dtl)
        info.AddValue("DisegnaSoloTesto", m_dst)
        info.AddValue("DimensioniTacca", m_dta)
        info.AddValue("StileTacca", m_tta, GetType(Cad.TipoTacca))
        info.AddValue("NumeroDecimali", m_tand)
        info.AddValue("DistanzaEstensione", m_dpe)
        info.AddValue("LunghezzaMaxEstensione", m_lme)
    End Sub

    ''' <summary>
    ''' Hidden from the property grid and from designer code generation; it only reports which kind
    ''' of style this is.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Friend Overrides ReadOnly Property StileTipo() As CadStile.TipologiaStile
        Get
            Return CadStile.TipologiaStile.QuotaConnessa
        End Get
    End Property

    ''' <summary>
    ''' MemberwiseClone copies the value fields and the base fields, but it leaves the nine
    ''' sub-object references shared with the original. Each one is replaced by its own Clone, and
    ''' that clone's Stile is pointed at the copy, so editing the copy's sub-objects leaves the
    ''' original untouched.
    ''' </summary>
    Friend Overrides Function Clone() As CadStile
        Dim cls As CadStileQuotaConnessa = CType(Me.MemberwiseClone(), CadStileQuotaConnessa)
        ' For every sub-object, clone it and then reassign its Stile; a new object-valued field
        ' must be handled here too.
        cls.m_litr = Me.m_litr.Clone()
        cls.m_litr.Stile = cls
        cls.m_lida = Me.m_lida.Clone()
        cls.m_lida.Stile = cls
        cls.m_tedt = Me.m_tedt.Clone()
        cls.m_tedt.Stile = cls
        cls.m_tert = Me.m_tert.Clone()
        cls.m_tert.Stile = cls
        cls.m_teds = Me.m_teds.Clone()
        cls.m_teds.Stile = cls
        cls.m_tedbt = Me.m_tedbt.Clone()
        cls.m_tedbt.Stile = cls
        cls.m_tedbs = Me.m_tedbs.Clone()
        cls.m_tedbs.Stile = cls
        cls.m_estr = Me.m_estr.Clone()
        cls.m_estr.Stile = cls
        cls.m_esda = Me.m_esda.Clone()
        cls.m_esda.Stile = cls
        Return cls
    End Function

    ''' <summary>
    ''' Combines the base check with a field-by-field comparison of everything AddObjectData saves.
    ''' Sub-objects are compared with Object.Equals, so two Nothing fields count as equal, one
    ''' Nothing against a set field counts as unequal, and otherwise the objects' own Equals
    ''' decides.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' The base test runs first and so receives obj before the Nothing and type checks below.
        If Not MyBase.Equals(obj) Then
            Return False
        End If
        If obj Is Nothing Then
            Return False
        End If
        If Not (TypeOf obj Is CadStileQuotaConnessa) Then
            Return False
        End If
        ' The type test above ensures this cast succeeds.
        Dim p As CadStileQuotaConnessa = CType(obj, CadStileQuotaConnessa)

        If Not Object.Equals(Me.m_litr, p.m_litr) Then
            Return False
        End If
        If Me.m_liua <> p.m_liua Then
            Return False
        End If
        If Not Object.Equals(Me.m_lida, p.m_lida) Then
            Return False
        End If

        If Not Object.Equals(Me.m_tedt, p.m_tedt) Then
            Return False
        End If
        If Me.m_teur <> p.m_teur Then
            Return False
        End If
        If Not Object.Equals(Me.m_tert, p.m_tert) Then
            Return False
        End If
        If Me.m_teus <> p.m_teus Then
            Return False
        End If
        If Not Object.Equals(Me.m_teds, p.m_teds) Then
            Return False
        End If

        If Me.m_teub <> p.m_teub Then
            Return False
        End If
        If Not Object.Equals(Me.m_tedbt, p.m_tedbt) Then
            Return False
        End If
        If Not Object.Equals(Me.m_tedbs, p.m_tedbs) Then
            Return False
        End If

        If Not Object.Equals(Me.m_estr, p.m_estr) Then
            Return False
        End If
        If Me.m_esua <> p.m_esua Then
            Return False
        End If
        If Not Object.Equals(Me.m_esda, p.m_esda) Then
            Return False
        End If

        ' Single fields are compared exactly, with no tolerance, so distances of 2.0 and 2.001
        ' make two styles unequal.
        If Me.m_dtl <> p.m_dtl Then
            Return False
        End If
        If Me.m_dst <> p.m_dst Then
            Return False
        End If
        If Me.m_dta <> p.m_dta Then
            Return False
        End If
        If Me.m_tta <> p.m_tta Then
            Return False
        End If
        If Me.m_tand <> p.m_tand Then
            Return False
        End If
        If Me.m_dpe <> p.m_dpe Then
            Return False
        End If
        If Me.m_lme <> p.m_lme Then
            Return False
        End If

        Return True
    End Function

    '----------------------------------------------------------------------------
    ' LINEA
    '----------------------------------------------------------------------------
    Private m_litr As CadDatiTratto
    Private m_liua As Boolean
    Private m_lida As CadDatiTinta
    ''' <summary>
    ''' Backed by m_litr; m_liua and m_lida back the next two properties.
    ''' </summary>
    <Category("MideVan - Linea")> _
    <Description("Stile tratto per la linea della quota.")> _
    Public Property Linea() As CadDatiTratto
        Get
            Return m_litr
        End Get
        Set(ByVal value As CadDatiTratto)
            ' Returns early only when the very same instance is assigned again. An equal but
            ' distinct instance still replaces the field, takes this style as its Stile and raises
            ' the change notice. value must not be Nothing, because its Stile is set straight
            ' afterwards.
            If Me.m_litr Is value AndAlso Object.Equals(Me.m_litr, value) Then Return
            Me.m_litr = value
            Me.m_litr.Stile = Me
            Me.SegnalaStileCambiato()
        End Set
    End Property

    <Category("MideVan - Linea")> _
    <Description("Stabilisce se utilizzare lo stile riempimento per la linea della quota.")> _
    <DefaultValue(False)> _
    Public Property UsaRiempimentoLinea() As Boolean
        Get
            Return m_liua
        End Get
        Set(ByVal value As Boolean)
            ' Boolean and Single setters compare by value, so assigning the current value raises
            ' no notice.
            If m_liua = value Then Return
            m_liua = value
            SegnalaStileCambiato()
        End Set
    End Property

    <Category("MideVan - Linea")> _
    <Description("Stile riempimento per la linea della quota.")> _
    Public Property RiempimentoLinea() As CadDatiTinta
        Get
            Return m_lida
        End Get
        Set(ByVal value As CadDatiTinta)
            ' Same guard and ownership rule as Linea.
            If Me.m_lida Is value AndAlso Object.Equals(Me.m_lida, value) Then Return
            Me.m_lida = value
            Me.m_lida.Stile = Me
            Me.SegnalaStileCambiato()
        End Set
    End Property

    '----------------------------------------------------------------------------
    ' TESTO
    '----------------------------------------------------------------------------
    Private m_tedt As CadDatiGlifo
    ''' <summary>
    ''' Each Usa flag is stored separately from the data it pairs with. Turning a flag off keeps
    ''' that data, and it applies again when the flag is set back.
    ''' </summary>
    Private m_teur As Boolean
    Private m_tert As CadDatiTinta
    Private m_teus As Boolean
    Private m_teds As CadDatiTinta
    Private m_teub As Boolean
    ''' <summary>
    ''' m_tedbt and m_tedbs hold the stroke and the fill of the text border, which m_teub switches.
    ''' </summary>
    Private m_tedbt As CadDatiTratto
    Private m_tedbs As CadDatiTinta
    <Category("MideVan - Testo")> _
    <Description("Stile testo.")> _
    Public Property Testo() As CadDatiGlifo
        Get
            Return m_tedt
        End Get
        Set(ByVal value As CadDatiGlifo)
            ' Same guard as Linea; the new glyph data takes this style as its owner.
            If Me.m_tedt Is value AndAlso Object.Equals(Me.m_tedt, value) Then Return
            Me.m_tedt = value
            Me.m_tedt.Stile = Me
            Me.SegnalaStileCambiato()
        End Set
    End Property

    <Category("MideVan - Testo")> _
    <Description("Stabilisce se utilizzare lo stile riempimento per il testo.")> _
    <DefaultValue(False)> _
    Public Property UsaRiempimentoTesto() As Boolean
        Get
            Return m_teur
        End Get
        Set(ByVal value As Boolean)
            If m_teur = value Then Return
            m_teur = value
            SegnalaStileCambiato()
        End Set
    End Property

    <Category("MideVan - Testo")> _
    <Description("Stile riempimento testo.")> _
    Public Property RiempimentoTesto() As CadDatiTinta
        Get
            Return m_tert
        End Get
        Set(ByVal value As CadDatiTinta)
            ' Same guard and ownership rule as Linea.
            If Me.m_tert Is value AndAlso Object.Equals(Me.m_tert, value) Then Return
            Me.m_tert = value
            Me.m_tert.Stile = Me
            Me.SegnalaStileCambiato()
        End Set
    End Property

    <Category("MideVan - Sfondo Testo")> _
    <Description("Stabilisce se attivare lo sfondo colorato per il testo.")> _
    <DefaultValue(False)> _
    Public Property UsaSfondoTesto() As Boolean
        Get
            Return m_teus
        End Get
        Set(ByVal value As Boolean)
            If m_teus = value Then Return
            m_teus = value
            SegnalaStileCambiato()
        End Set
    End Property

    <Category("MideVan - Sfondo Testo")> _
    <Description("Stile riempimento sfondo per il testo.")> _
    Public Property RiempimentoSfondoTesto() As CadDatiTinta
        Get
            Return m_teds
        End Get
        Set(ByVal value As CadDatiTinta)
            ' Same guard and ownership rule as Linea.
            If Me.m_teds Is value AndAlso Object.Equals(Me.m_teds, value) Then Return
            Me.m_teds = value
            Me.m_teds.Stile = Me
            Me.SegnalaStileCambiato()
        End Set
    End Property

    <Category("MideVan - Bordo Testo")> _
    <Description("Stabilisce se attivare il bordo colorato per il testo.")> _
    <DefaultValue(False)> _
    Public Property UsaBordoTesto() As Boolean
        Get
            Return m_teub
        End Get
        Set(ByVal value As Boolean)
            If m_teub = value Then Return
            m_teub = value
            SegnalaStileCambiato()
        End Set
    End Property

    <Category("MideVan - Bordo Testo")> _
    <Description("Stile tratto bordo per il testo.")> _
    Public Property TrattoBordoTesto() As CadDatiTratto
        Get
            Return m_tedbt
        End Get
        Set(ByVal value As CadDatiTratto)
            ' Same guard and ownership rule as Linea, here for the border stroke.
            If Me.m_tedbt Is value AndAlso Object.Equals(Me.m_tedbt, value) Then Return
            Me.m_tedbt = value
            Me.m_tedbt.Stile = Me
            Me.SegnalaStileCambiato()
        End Set
    End Property

    <Category("MideVan - Bordo Testo")> _
    <Description("Stile riempimento bordo per il testo.")> _
    Public Property RiempimentoBordoTesto() As CadDatiTinta
        Get
            Return m_tedbs
        End Get
        Set(ByVal value As CadDatiTinta)
            ' Same guard and ownership rule as Linea, here for the border fill.
            If Me.m_tedbs Is value AndAlso Object.Equals(Me.m_tedbs, value) Then Return
            Me.m_tedbs = value
            Me.m_tedbs.Stile = Me
            Me.SegnalaStileCambiato()
        End Set
    End Property

    '----------------------------------------------------------------------------
    ' ESTENSIONE
    '----------------------------------------------------------------------------
    Private m_estr As CadDatiTratto
    Private m_esua As Boolean
    Private m_esda As CadDatiTinta
    ''' <summary>
    ''' m_dpe and m_lme back DistanzaEstensione and LunghezzaMaxEstensione, which are declared
    ''' further down with the general settings.
    ''' </summary>
    Private m_dpe As Single
    Private m_lme As Single
    <Category("MideVan - Estensione")> _
    <Description("Stile tratto per le linee di estensione della quota.")> _
    Public Property Estensione() As CadDatiTratto
        Get
            Return m_estr
        End Get
        Set(ByVal value As CadDatiTratto)
            ' Same guard and ownership rule as Linea.
            If Me.m_estr Is value AndAlso Object.Equals(Me.m_estr, value) Then Return
            Me.m_estr = value
            Me.m_estr.Stile = Me
            Me.SegnalaStileCambiato()
        End Set
    End Property

    <Category("MideVan - Estensione")> _
    <Description("Stabilisce se utilizzare lo stile riempimento per le linee di estensione della quota.")> _
    <DefaultValue(False)> _
    Public Property UsaRiempimentoEstensione() As Boolean
        Get
            Return m_esua
        End Get
        Set(ByVal value As Boolean)
            If m_esua = value Then Return
            m_esua = value
            Me.SegnalaStileCambiato()
        End Set
    End Property

    <Category("MideVan - Estensione")> _
    <Description("Stile riempimento per le linee di estensione della quota.")> _
    Public Property RiempimentoEstensione() As CadDatiTinta
        Get
            Return m_esda
        End Get
        Set(ByVal value As CadDatiTinta)
            ' Same guard and ownership rule as Linea.
            If Me.m_esda Is value AndAlso Object.Equals(Me.m_esda, value) Then Return
            Me.m_esda = value
            Me.m_esda.Stile = Me
            Me.SegnalaStileCambiato()
        End Set
    End Property

    '----------------------------------------------------------------------------
    ' GENERALE
    '----------------------------------------------------------------------------
    Private m_dtl As Single
    Private m_dst As Boolean
    ''' <summary>
    ''' m_tand is a Byte, so NumeroDecimali can hold only 0 to 255, and no further limit is applied
    ''' here.
    ''' </summary>
    Private m_tand As Byte
    Private m_dta As Single
    Private m_tta As Cad.TipoTacca
    ''' <summary>
    ''' No range is enforced: any Single, including a negative one, is stored and raises the notice.
    ''' </summary>
    <Category("MideVan - Testo")> _
    <Description("Distanza del testo dalla linea di quota in dimensioni stile [mm, di solito].")> _
    <DefaultValue(0.0F)> _
    Public Property DistanzaTestoLinea() As Single
        Get
            Return m_dtl
        End Get
        Set(ByVal value As Single)
            If m_dtl = value Then Return
            m_dtl = value
            Me.SegnalaStileCambiato()
        End Set
    End Property

    <Category("MideVan - Testo")> _
    <Description("Stabilisce se deve essere disegnato solo il testo della quota.")> _
    <DefaultValue(False)> _
    Public Property DisegnaSoloTesto() As Boolean
        Get
            Return m_dst
        End Get
        Set(ByVal value As Boolean)
            If m_dst = value Then Return
            m_dst = value
            Me.SegnalaStileCambiato()
        End Set
    End Property

    ''' <summary>
    ''' CByte makes the default a Byte like the property; an Integer 2 would not compare equal to
    ''' the Byte value, and the grid would always show the property as changed.
    ''' </summary>
    <Category("MideVan - Testo")> _
    <Description("Numero di cifre decimali per il testo.")> _
    <DefaultValue(CByte(2))> _
    Public Property NumeroDecimali() As Byte
        Get
            Return m_tand
        End Get
        Set(ByVal value As Byte)
            If m_tand = value Then Return
            m_tand = value
            Me.SegnalaStileCambiato()
        End Set
    End Property

    ''' <summary>
    ''' The default of 2.0 matches the constructor.
    ''' </summary>
    <Category("MideVan - Tacche")> _
    <Description("Dimensioni della punta delle tacche in dimensioni stile [mm, di solito].")> _
    <DefaultValue(2.0F)> _
    Public Property DimensioniTacche() As Single
        Get
            Return m_dta
        End Get
        Set(ByVal value As Single)
            If m_dta = value Then Return
            m_dta = value
            Me.SegnalaStileCambiato()
        End Set
    End Property

    <Category("MideVan - Tacche")> _
    <Description("Stile della punta della tacca.")> _
    Public Property StileTacche() As Cad.TipoTacca
        Get
            Return m_tta
        End Get
        Set(ByVal value As Cad.TipoTacca)
            If m_tta = value Then Return
            m_tta = value
            Me.SegnalaStileCambiato()
        End Set
    End Property
    ''' <summary>
    ''' Together with ShouldSerializeStileTacche, this follows the Reset/ShouldSerialize naming
    ''' pattern used by the property grid and the designer in place of a DefaultValue. Verticale
    ''' must match the constructor. This method goes through the property, so a real change
    ''' raises the change notice as the setter does.
    ''' </summary>
    Friend Sub ResetStileTacche()
        Me.StileTacche = Cad.TipoTacca.Verticale
    End Sub
    ''' <summary>
    ''' True for any TipoTacca other than Verticale, so only a non-default tick style is written by
    ''' the designer.
    ''' </summary>
    Friend Function ShouldSerializeStileTacche() As Boolean
        Return m_tta <> Cad.TipoTacca.Verticale
    End Function

    ''' <summary>
    ''' The default of 2.0 matches the constructor.
    ''' </summary>
    <DefaultValue(2.0F)> _
    <Description("Distanza dal punto quotato per le linee di estensione in dimensioni stile [mm, di solito].")> _
    <Category("MideVan - Estensione")> _
    Public Property DistanzaEstensione() As Single
        Get
            Return m_dpe
        End Get
        Set(ByVal value As Single)
            If m_dpe = value Then Return
            m_dpe = value
            Me.SegnalaStileCambiato()
        End Set
    End Property

    ''' <summary>
    ''' The default of 40.0 matches the constructor.
    ''' </summary>
    <Category("MideVan - Estensione")> _
    <Description("Lunghezza massima delle linee di estensione in dimensioni stile [mm, di solito].")> _
    <DefaultValue(40.0F)> _
    Public Property LunghezzaMaxEstensione() As Single
        Get
            Return m_lme
        End Get
        Set(ByVal value As Single)
            If m_lme = value Then Return
            m_lme = value
            Me.SegnalaStileCambiato()
        End Set
    End Property

End Class
