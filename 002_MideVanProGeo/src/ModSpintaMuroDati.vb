' Holds every input of a wall earth-pressure calculation: the wall geometry, a surcharge load on
' the uphill side, the foundation soil, a layered soil profile with one water table, coefficient
' sets for four design codes, a method choice, and two spacing values. Public properties wrap
' these members, and each setter calls SegnalaModifica and then ControllaDatoInserito only when
' the value really changes. EseguiControllo reports every out-of-range value to the listener
' instead of stopping at the first one. The soil profile is tied to the wall through the wall's
' upper uphill point, which is used both for centring and for reading layer levels. Clone, Equals
' and the XML conversion cover the same members, and the XML reader expects the child elements in
' exactly the order the writer emits them.
Imports Ambiente = MideVan.BD.OiambEspansione.Ambiente
Imports Geo = MideVan.Geo
Imports Err = MideVan.Err
Imports NorOpcm3431 = MideVan.Norme.Ambiente.Normativa_Italiana.OPCM.n3431_final_2005.NormaSismica
Imports NorEC8p5v2001 = MideVan.Norme.Ambiente.Normativa_Europea.EC8.EC8p5.v2001
Imports System.Globalization.CultureInfo
Imports System.Xml

''' <summary>
''' Overrides the EseguiControllo, Clone and XML conversion hooks of ModDati; Equals also requires
''' the base Equals to succeed before it compares anything declared here.
''' </summary>
<Serializable()> Public NotInheritable Class ModSpintaMuroDati
  Inherits ModDati

  ''' <summary>
  ''' Calculation method, DMLLPP13mar88 after construction; it is stored in XML as its integer value
  ''' and cast back to the enum on reading.
  ''' </summary>
  Private m_met As ModSpintaMuro.ModMetodo

  ''' <summary>
  ''' The four member objects are created at field initialisation, so they exist before the
  ''' constructor body configures m_str and reads m_mur.Altezza.
  ''' </summary>
  Private m_mur As New ModSpintaMuro.ModMuro
  Private m_cna As New ModSpintaMuro.ModCaricoNas
  Private m_tef As New ModSpintaMuro.ModTerrenoFond
  ''' <summary>
  ''' Soil profile: layers are reached as Strato(i) and the only water table used anywhere in this
  ''' class is Falda(0).
  ''' </summary>
  Private m_str As New GeoStrPiana2d

  ''' <summary>
  ''' Ratio of wall-soil friction to the shear resistance angle of the uphill soil, exposed as
  ''' StrRappAttrito; EseguiControllo accepts only values in (0, 0.667].
  ''' </summary>
  Private m_d As Double

  ''' <summary>
  ''' One coefficient object per design code; all four are kept, cloned, compared and serialised
  ''' whatever the value of Metodo.
  ''' </summary>
  Private m_nor_DM88 As New ModSpintaMuro.DatiDM88
  Private m_nor_EC7p1 As New ModSpintaMuro.DatiEC7p1
  Private m_nor_3274 As New ModSpintaMuro.DatiOPCM3274
  Private m_nor_EC8p5 As New ModSpintaMuro.DatiEC8p5

  ''' <summary>
  ''' Exposed as InterasseCalcolo; only the constructor relates it to the wall height, setting it to
  ''' at most one twentieth of it.
  ''' </summary>
  Private m_dzsp As Double
  ''' <summary>
  ''' Exposed as LarghezzaRif; it has no range check in EseguiControllo.
  ''' </summary>
  Private m_lsp As Double

  ''' <summary>
  ''' Builds a complete default model: method, one inactive water table, a two-layer profile,
  ''' friction ratio and spacing values, and finally aligns the profile to the wall.
  ''' </summary>
  Friend Sub New()
    m_met = ModSpintaMuro.ModMetodo.DMLLPP13mar88
    ' One water table, switched off, at z0 = -200; its lower limit z1 is set to the most negative
    ' Single value, the same value the XML reader forces after loading a profile.
    m_str.FalImposta(1)
    With m_str.Falda(0)
      .Attiva = False
      .z0 = -2.0E+02
      .z1 = -3.4028234663852886E+38
    End With
    ' Two layers; HUltimo gets the largest Single value, which StrAggiungi and the XML reader also
    ' restore afterwards.
    m_str.StrImposta(2)
    m_str.HUltimo = +3.4028234663852886E+38
    ' First layer starts at level 0, with Fi 28 and zero cohesion; every coefficient list (Coe,
    ' Fi, Su) holds a single entry, and only entry 0 is used by this class.
    m_str.StrZ0(0) = 0.0
    m_str.Strato(0).Terra.Nome = "terreno vegetale"
    m_str.Strato(0).Terra.Gd = 0.00185
    m_str.Strato(0).Terra.Gt = 0.00195
    m_str.Strato(0).Terra.CoeNumero = 1
    m_str.Strato(0).Terra.Coe(0) = 0.0
    m_str.Strato(0).Terra.FiNumero = 1
    m_str.Strato(0).Terra.Fi(0) = 28.0
    m_str.Strato(0).Terra.SuNumero = 1
    m_str.Strato(0).Terra.Su(0) = 0.8
    m_str.Strato(0).Terra.Mv0Mv = 0.033
    m_str.Strato(0).Terra.K0Mc = Geo.MCalK0.Jaky
    ' Second layer starts at -250 and differs from the first only in name and in Fi = 33, so
    ' StrFiMin returns 28 for the default profile.
    m_str.StrZ0(1) = -250
    m_str.Strato(1).Terra.Nome = "sabbia limosa"
    m_str.Strato(1).Terra.Gd = 0.00185
    m_str.Strato(1).Terra.Gt = 0.00195
    m_str.Strato(1).Terra.CoeNumero = 1
    m_str.Strato(1).Terra.Coe(0) = 0.0
    m_str.Strato(1).Terra.FiNumero = 1
    m_str.Strato(1).Terra.Fi(0) = 33.0
    m_str.Strato(1).Terra.SuNumero = 1
    m_str.Strato(1).Terra.Su(0) = 0.8
    m_str.Strato(1).Terra.Mv0Mv = 0.033
    m_str.Strato(1).Terra.K0Mc = Geo.MCalK0.Jaky
    ' The profile is inclined by 10.0, so the layer levels read through StrQuota depend on the x
    ' of the wall point they are evaluated at.
    m_str.StrInclinazione = 10.0

    m_d = 0.65

    m_dzsp = 10.0
    ' Keeps at least 20 intervals over the wall: with the default 10 and a wall height of 150, the
    ' test 150 < 200 holds and the spacing becomes 150 / 20 = 7.5; a height of 300 keeps 10.
    If m_mur.Altezza < 20.0 * m_dzsp Then m_dzsp = m_mur.Altezza / 20.0
    m_lsp = 100.0

    ' Must come after the profile is built, because Centra moves the profile that was just
    ' configured to the wall's upper uphill point.
    AllineaMuroTerreno()
  End Sub

#Region "Dati"
  ''' <summary>
  ''' The Friend accessors hand out or replace whole member objects without calling SegnalaModifica,
  ''' ControllaDatoInserito or AllineaMuroTerreno; edits made through the returned reference bypass
  ''' them too.
  ''' </summary>
  Friend Property Muro() As ModSpintaMuro.ModMuro
    Get
      Return m_mur
    End Get
    Set(ByVal value As ModSpintaMuro.ModMuro)
      m_mur = value
    End Set
  End Property

  Friend Property Carico() As ModSpintaMuro.ModCaricoNas
    Get
      Return m_cna
    End Get
    Set(ByVal value As ModSpintaMuro.ModCaricoNas)
      m_cna = value
    End Set
  End Property

  Friend Property TerrenoFondazione() As ModSpintaMuro.ModTerrenoFond
    Get
      Return m_tef
    End Get
    Set(ByVal value As ModSpintaMuro.ModTerrenoFond)
      m_tef = value
    End Set
  End Property

  Friend Property Stratigrafia() As GeoStrPiana2d
    Get
      Return m_str
    End Get
    Set(ByVal value As GeoStrPiana2d)
      m_str = value
    End Set
  End Property

  Friend Property DatiDM88() As ModSpintaMuro.DatiDM88
    Get
      Return m_nor_DM88
    End Get
    Set(ByVal value As ModSpintaMuro.DatiDM88)
      m_nor_DM88 = value
    End Set
  End Property

  Friend Property DatiEC7() As ModSpintaMuro.DatiEC7p1
    Get
      Return m_nor_EC7p1
    End Get
    Set(ByVal value As ModSpintaMuro.DatiEC7p1)
      m_nor_EC7p1 = value
    End Set
  End Property

  Friend Property DatiOPCM3274() As ModSpintaMuro.DatiOPCM3274
    Get
      Return m_nor_3274
    End Get
    Set(ByVal value As ModSpintaMuro.DatiOPCM3274)
      m_nor_3274 = value
    End Set
  End Property

  Friend Property DatiEC8() As ModSpintaMuro.DatiEC8p5
    Get
      Return m_nor_EC8p5
    End Get
    Set(ByVal value As ModSpintaMuro.DatiEC8p5)
      m_nor_EC8p5 = value
    End Set
  End Property

  ''' <summary>
  ''' Pattern shared by all public setters below: equal values return at once, so re-assigning the
  ''' current value neither calls SegnalaModifica nor triggers a new ControllaDatoInserito.
  ''' </summary>
  Public Property Metodo() As ModSpintaMuro.ModMetodo
    Get
      Return m_met
    End Get
    Set(ByVal value As ModSpintaMuro.ModMetodo)
      If m_met <> value Then
        m_met = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Changing the spacing here is not re-limited against the wall height as in the constructor.
  ''' </summary>
  Public Property InterasseCalcolo() As Double
    Get
      Return m_dzsp
    End Get
    Set(ByVal value As Double)
      If m_dzsp <> value Then
        m_dzsp = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property LarghezzaRif() As Double
    Get
      Return m_lsp
    End Get
    Set(ByVal value As Double)
      If m_lsp <> value Then
        m_lsp = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Read-only pass-through to the profile's layer count, which StrAggiungi and StrElimina change.
  ''' </summary>
  Public ReadOnly Property StrNumero() As Integer
    Get
      Return m_str.StrNumero
    End Get
  End Property

  ''' <summary>
  ''' Highest level of the profile at the x of the wall's upper uphill point; EseguiControllo uses
  ''' the same value as the upper limit for the water table level.
  ''' </summary>
  Public ReadOnly Property StrQuotaMax() As Double
    Get
      Return m_str.ZMax(m_mur.PuntoSuperioreMonte.x)
    End Get
  End Property

  ''' <summary>
  ''' Default indexed property, so data(i) is the start level of layer i; both get and set evaluate
  ''' the level at the wall's upper uphill x, so the stored value depends on where the wall point
  ''' is.
  ''' </summary>
  Default Public Property StrQuota(ByVal i As Integer) As Double
    Get
      Return m_str.StrZ0(i, m_mur.PuntoSuperioreMonte.x)
    End Get
    Set(ByVal value As Double)
      If m_str.StrZ0(i, m_mur.PuntoSuperioreMonte.x) <> value Then
        m_str.StrZ0(i, m_mur.PuntoSuperioreMonte.x) = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Layer name; EseguiControllo flags a zero-length name as critical.
  ''' </summary>
  Public Property StrNome(ByVal i As Integer) As String
    Get
      Return m_str.Strato(i).Terra.Nome
    End Get
    Set(ByVal value As String)
      If m_str.Strato(i).Terra.Nome <> value Then
        m_str.Strato(i).Terra.Nome = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Reads and writes only the first entry Fi(0) of the layer's list; EseguiControllo accepts 0 to
  ''' 80 and StrFiMin also uses Fi(0).
  ''' </summary>
  Public Property StrFi(ByVal i As Integer) As Double
    Get
      Return m_str.Strato(i).Terra.Fi(0)
    End Get
    Set(ByVal value As Double)
      If m_str.Strato(i).Terra.Fi(0) <> value Then
        m_str.Strato(i).Terra.Fi(0) = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Layer value Kid, accepted by EseguiControllo in the range 0 to 100.
  ''' </summary>
  Public Property StrKid(ByVal i As Integer) As Double
    Get
      Return m_str.Strato(i).Terra.Kid
    End Get
    Set(ByVal value As Double)
      If m_str.Strato(i).Terra.Kid <> value Then
        m_str.Strato(i).Terra.Kid = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Dry and saturated unit weights (Gd, Gt) of a layer; both must be strictly positive to pass
  ''' EseguiControllo.
  ''' </summary>
  Public Property StrGd(ByVal i As Integer) As Double
    Get
      Return m_str.Strato(i).Terra.Gd
    End Get
    Set(ByVal value As Double)
      If m_str.Strato(i).Terra.Gd <> value Then
        m_str.Strato(i).Terra.Gd = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property StrGt(ByVal i As Integer) As Double
    Get
      Return m_str.Strato(i).Terra.Gt
    End Get
    Set(ByVal value As Double)
      If m_str.Strato(i).Terra.Gt <> value Then
        m_str.Strato(i).Terra.Gt = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Adds a layer: HUltimo is lowered to 300 only around the StrAggiungi call that is given the
  ''' same 300, then set back to the large value used everywhere else; the new last layer gets the
  ''' Jaky K0 method like the others.
  ''' </summary>
  Public Sub StrAggiungi()
    m_str.HUltimo = +3.0E+2
    m_str.StrAggiungi(+3.0E+2)
    m_str.HUltimo = +3.4028234663852886E+38
    m_str.Strato(m_str.StrNumero - 1).Terra.K0Mc = Geo.MCalK0.Jaky
    SegnalaModifica()
    ControllaDatoInserito()
  End Sub

  ''' <summary>
  ''' Removes layer i through the profile itself, then follows the same notify-and-recheck pattern
  ''' as the setters.
  ''' </summary>
  Public Sub StrElimina(ByVal i As Integer)
    m_str.StrElimina(i)
    SegnalaModifica()
    ControllaDatoInserito()
  End Sub

  Public Property StrInclinazione() As Double
    Get
      Return m_str.StrInclinazione
    End Get
    Set(ByVal value As Double)
      If m_str.StrInclinazione <> value Then
        m_str.StrInclinazione = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Maps to m_d rather than to a value stored in the profile.
  ''' </summary>
  Public Property StrRappAttrito() As Double
    Get
      Return m_d
    End Get
    Set(ByVal value As Double)
      If m_d <> value Then
        m_d = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The wall setters below don't call AllineaMuroTerreno; Centra runs only from that method and
  ''' from the constructor through it.
  ''' </summary>
  Public Property MurAltezza() As Double
    Get
      Return m_mur.Altezza
    End Get
    Set(ByVal value As Double)
      If m_mur.Altezza <> value Then
        m_mur.Altezza = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Lower base width; must be strictly positive, and BaseSup derived by ModMuro must be positive
  ''' too.
  ''' </summary>
  Public Property MurBaseInf() As Double
    Get
      Return m_mur.BaseInf
    End Get
    Set(ByVal value As Double)
      If m_mur.BaseInf <> value Then
        m_mur.BaseInf = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MurLunghezza() As Double
    Get
      Return m_mur.Lunghezza
    End Get
    Set(ByVal value As Double)
      If m_mur.Lunghezza <> value Then
        m_mur.Lunghezza = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Footing height; EseguiControllo requires 0 &lt;= AltezzaSuola &lt; Altezza.
  ''' </summary>
  Public Property MurAltezzaSuola() As Double
    Get
      Return m_mur.AltezzaSuola
    End Get
    Set(ByVal value As Double)
      If m_mur.AltezzaSuola <> value Then
        m_mur.AltezzaSuola = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MurSuolaMonte() As Double
    Get
      Return m_mur.SuolaMonte
    End Get
    Set(ByVal value As Double)
      If m_mur.SuolaMonte <> value Then
        m_mur.SuolaMonte = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MurSuolaValle() As Double
    Get
      Return m_mur.SuolaValle
    End Get
    Set(ByVal value As Double)
      If m_mur.SuolaValle <> value Then
        m_mur.SuolaValle = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Uphill and downhill face inclinations are each accepted between 0 and 80.
  ''' </summary>
  Public Property MurIncliMonte() As Double
    Get
      Return m_mur.IncliMonte
    End Get
    Set(ByVal value As Double)
      If m_mur.IncliMonte <> value Then
        m_mur.IncliMonte = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MurIncliValle() As Double
    Get
      Return m_mur.IncliValle
    End Get
    Set(ByVal value As Double)
      If m_mur.IncliValle <> value Then
        m_mur.IncliValle = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Wall unit weight; only values above zero pass EseguiControllo.
  ''' </summary>
  Public Property MurGamma() As Double
    Get
      Return m_mur.Gamma
    End Get
    Set(ByVal value As Double)
      If m_mur.Gamma <> value Then
        m_mur.Gamma = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property MurRuotaPiede() As Boolean
    Get
      Return m_mur.RuotaPiede
    End Get
    Set(ByVal value As Boolean)
      If m_mur.RuotaPiede <> value Then
        m_mur.RuotaPiede = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Derived by ModMuro, so it has no setter and no notification of its own; it is still checked to
  ''' be positive.
  ''' </summary>
  Public ReadOnly Property MurBaseSup() As Double
    Get
      Return m_mur.BaseSup
    End Get
  End Property

  ''' <summary>
  ''' Surcharge on the uphill side: distance and width are accepted from 0 to 10000, start and end
  ''' pressures from 0 to 1000; Attivo itself is not checked.
  ''' </summary>
  Public Property CNaAttivo() As Boolean
    Get
      Return m_cna.Attivo
    End Get
    Set(ByVal value As Boolean)
      If m_cna.Attivo <> value Then
        m_cna.Attivo = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property CNaDistanza() As Double
    Get
      Return m_cna.Distanza
    End Get
    Set(ByVal value As Double)
      If m_cna.Distanza <> value Then
        m_cna.Distanza = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property CNaLarghezza() As Double
    Get
      Return m_cna.Larghezza
    End Get
    Set(ByVal value As Double)
      If m_cna.Larghezza <> value Then
        m_cna.Larghezza = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property CNaPresInizio() As Double
    Get
      Return m_cna.PresInizio
    End Get
    Set(ByVal value As Double)
      If m_cna.PresInizio <> value Then
        m_cna.PresInizio = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property CNaPresFine() As Double
    Get
      Return m_cna.PresFine
    End Get
    Set(ByVal value As Double)
      If m_cna.PresFine <> value Then
        m_cna.PresFine = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Foundation soil: Fi 0 to 80, positive Gd and Gt, friction ratio in (0, 1], downhill height
  ''' between 0 and the wall height, non-negative water height and Kp height limit.
  ''' </summary>
  Public Property TeFFi() As Double
    Get
      Return m_tef.Fi
    End Get
    Set(ByVal value As Double)
      If m_tef.Fi <> value Then
        m_tef.Fi = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property TeFGd() As Double
    Get
      Return m_tef.Gd
    End Get
    Set(ByVal value As Double)
      If m_tef.Gd <> value Then
        m_tef.Gd = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property TeFGt() As Double
    Get
      Return m_tef.Gt
    End Get
    Set(ByVal value As Double)
      If m_tef.Gt <> value Then
        m_tef.Gt = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property TeFRappAttrito() As Double
    Get
      Return m_tef.RappAttrito
    End Get
    Set(ByVal value As Double)
      If m_tef.RappAttrito <> value Then
        m_tef.RappAttrito = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property TeFAltezzaValle() As Double
    Get
      Return m_tef.AltezzaValle
    End Get
    Set(ByVal value As Double)
      If m_tef.AltezzaValle <> value Then
        m_tef.AltezzaValle = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property TeFAltezzaFaldaValle() As Double
    Get
      Return m_tef.AltezzaFaldaValle
    End Get
    Set(ByVal value As Double)
      If m_tef.AltezzaFaldaValle <> value Then
        m_tef.AltezzaFaldaValle = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property TeFAttivaQlim() As Boolean
    Get
      Return m_tef.AttivaQlim
    End Get
    Set(ByVal value As Boolean)
      If m_tef.AttivaQlim <> value Then
        m_tef.AttivaQlim = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property TeFAttivaKp() As Boolean
    Get
      Return m_tef.AttivaKp
    End Get
    Set(ByVal value As Boolean)
      If m_tef.AttivaKp <> value Then
        m_tef.AttivaKp = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property TeFAttivaKpHmax() As Double
    Get
      Return m_tef.AttivaKpHmax
    End Get
    Set(ByVal value As Double)
      If m_tef.AttivaKpHmax <> value Then
        m_tef.AttivaKpHmax = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' DM 88 data: PercMaxKp 0 to 0.5, CoefMRib and CoefHTra 1 to 2, CoefQlim 1 to 3, CoeIntSism only
  ''' required to be non-negative.
  ''' </summary>
  Public Property NormaDM88PercMaxKp() As Double
    Get
      Return m_nor_DM88.PercMaxKp
    End Get
    Set(ByVal value As Double)
      If m_nor_DM88.PercMaxKp <> value Then
        m_nor_DM88.PercMaxKp = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaDM88CoefMRib() As Double
    Get
      Return m_nor_DM88.CoefMRib
    End Get
    Set(ByVal value As Double)
      If m_nor_DM88.CoefMRib <> value Then
        m_nor_DM88.CoefMRib = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaDM88CoefHTra() As Double
    Get
      Return m_nor_DM88.CoefHTra
    End Get
    Set(ByVal value As Double)
      If m_nor_DM88.CoefHTra <> value Then
        m_nor_DM88.CoefHTra = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaDM88CoefQlim() As Double
    Get
      Return m_nor_DM88.CoefQlim
    End Get
    Set(ByVal value As Double)
      If m_nor_DM88.CoefQlim <> value Then
        m_nor_DM88.CoefQlim = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaDM88CoeIntSism() As Double
    Get
      Return m_nor_DM88.CoeIntSism
    End Get
    Set(ByVal value As Double)
      If m_nor_DM88.CoeIntSism <> value Then
        m_nor_DM88.CoeIntSism = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' EC 7 partial factors: each of the six is accepted only in the range 1 to 2.
  ''' </summary>
  Public Property NormaEC7GammaGs() As Double
    Get
      Return m_nor_EC7p1.GammaGs
    End Get
    Set(ByVal value As Double)
      If m_nor_EC7p1.GammaGs <> value Then
        m_nor_EC7p1.GammaGs = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaEC7GammaQs() As Double
    Get
      Return m_nor_EC7p1.GammaQs
    End Get
    Set(ByVal value As Double)
      If m_nor_EC7p1.GammaQs <> value Then
        m_nor_EC7p1.GammaQs = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaEC7GammaFi() As Double
    Get
      Return m_nor_EC7p1.GammaFi
    End Get
    Set(ByVal value As Double)
      If m_nor_EC7p1.GammaFi <> value Then
        m_nor_EC7p1.GammaFi = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaEC7GammaRv() As Double
    Get
      Return m_nor_EC7p1.GammaRv
    End Get
    Set(ByVal value As Double)
      If m_nor_EC7p1.GammaRv <> value Then
        m_nor_EC7p1.GammaRv = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaEC7GammaRh() As Double
    Get
      Return m_nor_EC7p1.GammaRh
    End Get
    Set(ByVal value As Double)
      If m_nor_EC7p1.GammaRh <> value Then
        m_nor_EC7p1.GammaRh = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaEC7GammaRe() As Double
    Get
      Return m_nor_EC7p1.GammaRe
    End Get
    Set(ByVal value As Double)
      If m_nor_EC7p1.GammaRe <> value Then
        m_nor_EC7p1.GammaRe = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The Italian-code zone and soil use enums from the OPCM 3431 norm but are stored in the OPCM
  ''' 3274 data; only CoeffR (1 to 2) is range checked.
  ''' </summary>
  Public Property NormaItZona() As NorOpcm3431.ZonaSismica
    Get
      Return m_nor_3274.Zona
    End Get
    Set(ByVal value As NorOpcm3431.ZonaSismica)
      If m_nor_3274.Zona <> value Then
        m_nor_3274.Zona = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaItSuolo() As NorOpcm3431.CategoriaSuolo
    Get
      Return m_nor_3274.Suolo
    End Get
    Set(ByVal value As NorOpcm3431.CategoriaSuolo)
      If m_nor_3274.Suolo <> value Then
        m_nor_3274.Suolo = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Sign of the vertical coefficient, kept as an Integer; EseguiControllo does not check it.
  ''' </summary>
  Public Property NormaItSegnoKv() As Integer
    Get
      Return m_nor_3274.SegnoKv
    End Get
    Set(ByVal value As Integer)
      If m_nor_3274.SegnoKv <> value Then
        m_nor_3274.SegnoKv = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaItCoeffR() As Double
    Get
      Return m_nor_3274.CoeffR
    End Get
    Set(ByVal value As Double)
      If m_nor_3274.CoeffR <> value Then
        m_nor_3274.CoeffR = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' EC 8 data: the spectrum type, soil category and SegnoKv are not checked, while Agd, CoeffR and
  ''' GammaFi are.
  ''' </summary>
  Public Property NormaEC8Spettro() As NorEC8p5v2001.TipoSpettro
    Get
      Return m_nor_EC8p5.Spettro
    End Get
    Set(ByVal value As NorEC8p5v2001.TipoSpettro)
      If m_nor_EC8p5.Spettro <> value Then
        m_nor_EC8p5.Spettro = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaEC8Suolo() As NorEC8p5v2001.CategoriaSuolo
    Get
      Return m_nor_EC8p5.Suolo
    End Get
    Set(ByVal value As NorEC8p5v2001.CategoriaSuolo)
      If m_nor_EC8p5.Suolo <> value Then
        m_nor_EC8p5.Suolo = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaEC8SegnoKv() As Integer
    Get
      Return m_nor_EC8p5.SegnoKv
    End Get
    Set(ByVal value As Integer)
      If m_nor_EC8p5.SegnoKv <> value Then
        m_nor_EC8p5.SegnoKv = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaEC8CoeffR() As Double
    Get
      Return m_nor_EC8p5.CoeffR
    End Get
    Set(ByVal value As Double)
      If m_nor_EC8p5.CoeffR <> value Then
        m_nor_EC8p5.CoeffR = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaEC8Agd() As Double
    Get
      Return m_nor_EC8p5.Agd
    End Get
    Set(ByVal value As Double)
      If m_nor_EC8p5.Agd <> value Then
        m_nor_EC8p5.Agd = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property NormaEC8GammaFi() As Double
    Get
      Return m_nor_EC8p5.GammaFi
    End Get
    Set(ByVal value As Double)
      If m_nor_EC8p5.GammaFi <> value Then
        m_nor_EC8p5.GammaFi = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The water table properties act only on Falda(0); Gw must be in (0, 0.001] to pass
  ''' EseguiControllo.
  ''' </summary>
  Public Property FaldaGw() As Double
    Get
      Return m_str.Falda(0).Fluido.Gw
    End Get
    Set(ByVal value As Double)
      If m_str.Falda(0).Fluido.Gw <> value Then
        m_str.Falda(0).Fluido.Gw = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  Public Property FaldaAttiva() As Boolean
    Get
      Return m_str.Falda(0).Attiva
    End Get
    Set(ByVal value As Boolean)
      If m_str.Falda(0).Attiva <> value Then
        m_str.Falda(0).Attiva = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' The water table level may not lie above the profile's top level at the wall's upper uphill x.
  ''' </summary>
  Public Property FaldaZ0() As Double
    Get
      Return m_str.FalZ0(0)
    End Get
    Set(ByVal value As Double)
      If m_str.FalZ0(0) <> value Then
        m_str.FalZ0(0) = value
        SegnalaModifica()
        ControllaDatoInserito()
      End If
    End Set
  End Property

  ''' <summary>
  ''' Smallest Fi(0) over all layers, starting from layer 0, so at least one layer must exist; with
  ''' the defaults it compares 28 and 33 and returns 28.
  ''' </summary>
  Friend Function StrFiMin() As Double
    StrFiMin = m_str.Strato(0).Terra.Fi(0)
    For i As Integer = 1 To m_str.StrNumero - 1
      StrFiMin = Math.Min(StrFiMin, m_str.Strato(i).Terra.Fi(0))
    Next i
  End Function

  ''' <summary>
  ''' Moves the profile so that it is centred on the wall's upper uphill point, the same point used
  ''' by StrQuota, StrQuotaMax and the water table check.
  ''' </summary>
  Friend Sub AllineaMuroTerreno()
    m_str.Centra(m_mur.PuntoSuperioreMonte.x, m_mur.PuntoSuperioreMonte.y)
  End Sub

#End Region

#Region "Nome Elemento Xml"

  ''' <summary>
  ''' An empty or Nothing prefix gives the bare name; for example the prefix "ns" gives
  ''' "ns:ModSpintaMuroDati".
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "ModSpintaMuroDati"
    Else
      Return ns_prefix & ":ModSpintaMuroDati"
    End If
  End Function

#End Region

#Region "Controllo"

  ''' <summary>
  ''' Every test runs on its own and reports through the listener at the critical level, so one call
  ''' can report several errors; nothing here changes the data.
  ''' </summary>
  Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)
    If m_nor_DM88.CoefMRib < 1.0 Or m_nor_DM88.CoefMRib > 2.0 Then
      aee.ErroreNumeroOltreLimiti("DM 88: coefficiente per momento ribaltante non valido.", m_nor_DM88.CoefMRib, _
                                 1.0, 2.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_DM88.CoefHTra < 1.0 Or m_nor_DM88.CoefHTra > 2.0 Then
      aee.ErroreNumeroOltreLimiti("DM 88: coefficiente per slittamento non valido.", m_nor_DM88.CoefHTra, _
                                  1.0, 2.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_DM88.CoefQlim < 1.0 Or m_nor_DM88.CoefQlim > 3.0 Then
      aee.ErroreNumeroOltreLimiti("DM 88: coefficiente per capacità portante non valido.", m_nor_DM88.CoefQlim, _
                                  1.0, 3.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_DM88.PercMaxKp < 0.0 Or m_nor_DM88.PercMaxKp > 0.5 Then
      aee.ErroreNumeroOltreLimiti("DM 88: percentuale di spinta passiva non valida.", m_nor_DM88.PercMaxKp, _
                                  0.0, 0.5, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_DM88.CoeIntSism < 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("DM 88: coefficiente di intensità sismica non valido.", m_nor_DM88.CoeIntSism, _
                                     0.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    If m_nor_EC7p1.GammaGs < 1.0 Or m_nor_EC7p1.GammaGs > 2.0 Then
      aee.ErroreNumeroOltreLimiti("EC 7: coefficiente gamma gs non valido.", m_nor_EC7p1.GammaGs, _
                                  1.0, 2.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_EC7p1.GammaQs < 1.0 Or m_nor_EC7p1.GammaQs > 2.0 Then
      aee.ErroreNumeroOltreLimiti("EC 7: coefficiente gamma qs non valido.", m_nor_EC7p1.GammaQs, _
                                  1.0, 2.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_EC7p1.GammaFi < 1.0 Or m_nor_EC7p1.GammaFi > 2.0 Then
      aee.ErroreNumeroOltreLimiti("EC 7: coefficiente gamma fi non valido.", m_nor_EC7p1.GammaFi, _
                                  1.0, 2.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_EC7p1.GammaRv < 1.0 Or m_nor_EC7p1.GammaRv > 2.0 Then
      aee.ErroreNumeroOltreLimiti("EC 7: coefficiente gamma Rv non valido.", m_nor_EC7p1.GammaRv, _
                                  1.0, 2.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_EC7p1.GammaRh < 1.0 Or m_nor_EC7p1.GammaRh > 2.0 Then
      aee.ErroreNumeroOltreLimiti("EC 7: coefficiente gamma Rh non valido.", m_nor_EC7p1.GammaRh, _
                                  1.0, 2.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_EC7p1.GammaRe < 1.0 Or m_nor_EC7p1.GammaRe > 2.0 Then
      aee.ErroreNumeroOltreLimiti("EC 7: coefficiente gamma Re non valido.", m_nor_EC7p1.GammaRe, _
                                  1.0, 2.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    If m_nor_3274.CoeffR < 1.0 Or m_nor_3274.CoeffR > 2.0 Then
      aee.ErroreNumeroOltreLimiti("OPCM 3274: coefficiente r non valido.", m_nor_3274.CoeffR, _
                                  1.0, 2.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    ' Agd must be strictly positive and not above 1962, measured as an acceleration.
    If m_nor_EC8p5.Agd <= 0 Or m_nor_EC8p5.Agd > 1962 Then
      aee.ErroreNumeroOltreLimiti("EC 8: ccelerazione orizzontale di picco non valida.", m_nor_EC8p5.Agd, _
                                  0, 1962, UMisGrandezza.Accelerazione, Err.LivelloErrore.Critico)
    End If
    If m_nor_EC8p5.CoeffR < 1.0 Or m_nor_EC8p5.CoeffR > 2.0 Then
      aee.ErroreNumeroOltreLimiti("EC 8: coefficiente r non valido.", m_nor_EC8p5.CoeffR, _
                                  1.0, 2.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    If m_nor_EC8p5.GammaFi < 1.0 Or m_nor_EC8p5.GammaFi > 2.0 Then
      aee.ErroreNumeroOltreLimiti("EC 8: coefficiente gamma fi non valido.", m_nor_EC8p5.GammaFi, _
                                  1.0, 2.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    ' The wall checks are independent: with Altezza 40 and AltezzaSuola 50 both the total height
    ' test and the footing height test report an error.
    If m_mur.Gamma <= 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Muro: peso di volume non valido.", m_mur.Gamma, +0.0, UMisGrandezza.PesoDiVolume, _
                                     Err.LivelloErrore.Critico)
    End If
    If m_mur.IncliMonte < 0.0 Or m_mur.IncliMonte > 80.0 Then
      aee.ErroreNumeroOltreLimiti("Muro: inclinazione della pareta di monte rispetto alla verticale non adatta.", m_mur.IncliMonte, _
                                  0.0, 80.0, UMisGrandezza.AngoloPiano, Err.LivelloErrore.Critico)
    End If
    If m_mur.IncliValle < 0.0 Or m_mur.IncliValle > 80.0 Then
      aee.ErroreNumeroOltreLimiti("Muro: inclinazione della pareta di valle rispetto alla verticale non adatta.", m_mur.IncliValle, _
                                  0.0, 80.0, UMisGrandezza.AngoloPiano, Err.LivelloErrore.Critico)
    End If
    ' The lower bound is the larger of 0 and the footing height, so a negative footing height
    ' still requires a positive total height.
    If m_mur.Altezza <= Math.Max(0.0, m_mur.AltezzaSuola) Then
      aee.ErroreNumeroOltreLimiteInf("Muro: altezza totale non adatta.", m_mur.Altezza, Math.Max(0.0, m_mur.AltezzaSuola), UMisGrandezza.Lunghezza, _
                                     Err.LivelloErrore.Critico)
    End If
    If m_mur.BaseInf <= 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Muro: base inferiore non adatta.", m_mur.BaseInf, 0.0, UMisGrandezza.Lunghezza, _
                                     Err.LivelloErrore.Critico)
    End If
    If m_mur.BaseSup <= 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Muro: base superiore non valida.", m_mur.BaseSup, 0.0, UMisGrandezza.Lunghezza, _
                                     Err.LivelloErrore.Critico)
    End If
    ' The wall length has only a lower limit of 100.
    If m_mur.Lunghezza < 100 Then
      aee.ErroreNumeroOltreLimiteInf("Muro: lunghezza non valida.", m_mur.Lunghezza, 100, UMisGrandezza.Lunghezza, _
                                     Err.LivelloErrore.Critico)
    End If
    If m_mur.AltezzaSuola < 0.0 Or m_mur.AltezzaSuola >= m_mur.Altezza Then
      aee.ErroreNumeroOltreLimiti("Muro: altezza suola non adatta.", m_mur.AltezzaSuola, _
                                  0.0, m_mur.Altezza, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If
    If m_mur.SuolaMonte < 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Muro: suola a monte non valida.", m_mur.SuolaMonte, 0.0, UMisGrandezza.Lunghezza, _
                                     Err.LivelloErrore.Critico)
    End If
    If m_mur.SuolaValle < 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Muro: suola a valle non valida.", m_mur.SuolaValle, 0.0, UMisGrandezza.Lunghezza, _
                                     Err.LivelloErrore.Critico)
    End If

    ' The profile runs its own checks first; the loop then adds this model's per-layer rules,
    ' numbering layers from 1 in the messages.
    m_str.Controlla(aee)

    For i As Integer = 0 To m_str.StrNumero - 1
      If m_str.Strato(i).Terra.Nome.Length <= 0 Then
        aee.ErroreTestoInadatto(m_str.Strato(i).Terra.Nome, Err.LivelloErrore.Critico)
      End If
      If m_str.Strato(i).Terra.Fi(0) < 0.0 Or m_str.Strato(i).Terra.Fi(0) > 80.0 Then
        aee.ErroreNumeroOltreLimiti("Strato " & CStr(i + 1) & ": angolo di resistenza al taglio non adatto.", m_str.Strato(i).Terra.Fi(0), _
                                    0.0, 80.0, UMisGrandezza.AngoloPiano, Err.LivelloErrore.Critico)
      End If
      If m_str.Strato(i).Terra.Kid < 0.0 Or m_str.Strato(i).Terra.Kid > 100.0 Then
        aee.ErroreNumeroOltreLimiti("Strato " & CStr(i + 1) & ": permeabilità non adatta.", m_str.Strato(i).Terra.Kid, _
                                    0.0, 100.0, UMisGrandezza.Velocita, Err.LivelloErrore.Critico)
      End If
      If m_str.Strato(i).Terra.Gd <= 0.0 Then
        aee.ErroreNumeroOltreLimiteInf("Strato " & CStr(i + 1) & ": peso di volume secco non valido.", m_str.Strato(i).Terra.Gd, _
                                       0.0, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Critico)
      End If
      If m_str.Strato(i).Terra.Gt <= 0.0 Then
        aee.ErroreNumeroOltreLimiteInf("Strato " & CStr(i + 1) & ": peso di volume saturo non valido.", m_str.Strato(i).Terra.Gt, _
                                       0.0, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Critico)
      End If
    Next i

    ' The default 0.65 passes; 0.7 or 0 are both reported with the limits 0 and 0.667.
    If m_d <= 0.0 Or m_d > 0.667 Then
      aee.ErroreNumeroOltreLimiti("Terreno a monte: rapporto (attrito muro-terreno / angolo di resistenza al taglio) non valido.", _
                                  m_d, 0.0, 0.667, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If

    If m_str.Falda(0).Fluido.Gw <= 0.0 Or m_str.Falda(0).Fluido.Gw > 0.001 Then
      aee.ErroreNumeroOltreLimiti("Falda: peso di volume non valido.", _
                                  m_str.Falda(0).Fluido.Gw, 0.0, 0.001, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Critico)
    End If
    ' Compares against ZMax at the same wall x used by StrQuotaMax, so moving the wall can make a
    ' previously valid level fail.
    If m_str.FalZ0(0) > m_str.ZMax(m_mur.PuntoSuperioreMonte.x) Then
      aee.ErroreNumeroOltreLimiteSup("Falda: quota non valida.", _
                                     m_str.FalZ0(0), m_str.ZMax(m_mur.PuntoSuperioreMonte.x), UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If

    If m_tef.Fi < 0.0 Or m_tef.Fi > 80.0 Then
      aee.ErroreNumeroOltreLimiti("Terreno di fondazione: angolo di resistenza al taglio non adatto.", _
                                  m_tef.Fi, 0.0, 80.0, UMisGrandezza.AngoloPiano, Err.LivelloErrore.Critico)
    End If
    If m_tef.Gd <= 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Terreno di fondazione: peso di volume secco non valido.", _
                                     m_tef.Gd, 0.0, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Critico)
    End If
    If m_tef.Gt <= 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Terreno di fondazione: peso di volume saturo non valido.", _
                                     m_tef.Gt, 0.0, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Critico)
    End If
    If m_tef.RappAttrito <= 0.0 Or m_tef.RappAttrito > 1.0 Then
      aee.ErroreNumeroOltreLimiti("Terreno di fondazione: rapporto (attrito muro-terreno / angolo di resistenza al taglio) non valido.", _
                                  m_tef.RappAttrito, 0.0, 1.0, UMisGrandezza.Nessuna, Err.LivelloErrore.Critico)
    End If
    ' The downhill soil height is bounded by the current wall height, so lowering the wall can
    ' invalidate it.
    If m_tef.AltezzaValle < 0.0 Or m_tef.AltezzaValle > m_mur.Altezza Then
      aee.ErroreNumeroOltreLimiti("Terreno di fondazione: altezza a valle del muro non valida.", _
                                  m_tef.AltezzaValle, 0.0, m_mur.Altezza, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If
    If m_tef.AltezzaFaldaValle < 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Terreno di fondazione: altezza falda a valle del muro non valida.", _
                                     m_tef.AltezzaFaldaValle, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If
    If m_tef.AttivaKpHmax < 0.0 Then
      aee.ErroreNumeroOltreLimiteInf("Terreno di fondazione: altezza massima per spinta passiva non valida.", _
                                     m_tef.AttivaKpHmax, 0.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If

    ' The four surcharge values are checked even when CNaAttivo is False.
    If m_cna.Distanza < 0.0 Or m_cna.Distanza > 10000.0 Then
      aee.ErroreNumeroOltreLimiti("Carico a monte: distanza dal muro non valida.", m_cna.Distanza, _
                                  0.0, 10000.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If
    If m_cna.Larghezza < 0.0 Or m_cna.Larghezza > 10000.0 Then
      aee.ErroreNumeroOltreLimiti("Carico a monte: lunghezza area di carico non valida.", m_cna.Larghezza, _
                                  0.0, 10000.0, UMisGrandezza.Lunghezza, Err.LivelloErrore.Critico)
    End If
    If m_cna.PresInizio < 0.0 Or m_cna.PresInizio > 1000.0 Then
      aee.ErroreNumeroOltreLimiti("Carico a monte: carico distribuito iniziale non valido.", m_cna.PresInizio, _
                                  0.0, 1000.0, UMisGrandezza.Pressione, Err.LivelloErrore.Critico)
    End If
    If m_cna.PresFine < 0.0 Or m_cna.PresFine > 1000.0 Then
      aee.ErroreNumeroOltreLimiti("Carico a monte: carico distribuito finale non valido.", m_cna.PresFine, _
                                  0.0, 1000.0, UMisGrandezza.Pressione, Err.LivelloErrore.Critico)
    End If
  End Sub

#End Region

#Region "Clone"

  ''' <summary>
  ''' Returns an independent copy: value fields come from MemberwiseClone, and every member object
  ''' is then replaced by its own Clone.
  ''' </summary>
  Public Overrides Function Clone() As ModDati
    Dim dat As ModSpintaMuroDati

    ' After this line the copy would still share the member objects with the original; the
    ' assignments below are what separate them.
    dat = MemberwiseClone()

    dat.m_mur = m_mur.Clone
    dat.m_cna = m_cna.Clone
    dat.m_tef = m_tef.Clone
    dat.m_str = m_str.Clone

    dat.m_nor_DM88 = m_nor_DM88.Clone
    dat.m_nor_EC7p1 = m_nor_EC7p1.Clone
    dat.m_nor_3274 = m_nor_3274.Clone
    dat.m_nor_EC8p5 = m_nor_EC8p5.Clone

    Return dat
  End Function

#End Region

#Region "Conversione XML"

  ''' <summary>
  ''' Writes one element whose attributes hold the scalar fields and whose children are, in order,
  ''' the Campi data, the wall, the surcharge, the foundation soil, the profile and the four code
  ''' sets.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal c As Campi)
    wrt.WriteStartElement(ModSpintaMuroDati.NomeElementoXml(Nothing), ns_uri)

    ' The version goes first because the reader requires it to be the first attribute; the writer
    ' always emits 1.1, which includes the DM 88 element.
    wrt.WriteAttributeString("versione", ns_uri, "1.1")

    ' The method enum is written as its integer value and the doubles through XmlConvert, so the
    ' text does not depend on the current culture.
    wrt.WriteAttributeString("met", ns_uri, XmlConvert.ToString(CInt(m_met)))

    wrt.WriteAttributeString("d", ns_uri, XmlConvert.ToString(m_d))

    wrt.WriteAttributeString("dzsp", ns_uri, XmlConvert.ToString(m_dzsp))
    wrt.WriteAttributeString("lsp", ns_uri, XmlConvert.ToString(m_lsp))

    ' The order of these calls is the contract with ConvertiDerivataDaXml, which reads children by
    ' position rather than by name.
    c.ConvertiInXml(wrt, ns_uri)
    m_mur.ConvertiInXml(wrt, ns_uri)
    m_cna.ConvertiInXml(wrt, ns_uri)
    m_tef.ConvertiInXml(wrt, ns_uri)
    m_str.ConvertiInXml(wrt, ns_uri)

    m_nor_DM88.ConvertiInXml(wrt, ns_uri)
    m_nor_EC7p1.ConvertiInXml(wrt, ns_uri)
    m_nor_3274.ConvertiInXml(wrt, ns_uri)
    m_nor_EC8p5.ConvertiInXml(wrt, ns_uri)

    wrt.WriteEndElement()
  End Sub

  ''' <summary>
  ''' Reads the element written by ConvertiDerivataInXml, accepting versions 1.0 and 1.1; the reader
  ''' must be positioned on that element.
  ''' </summary>
  Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String, ByVal c As Campi)
    Dim d As Integer
    Dim vrs As Double
    Dim n As String

    ' Only the local name is compared, so the element's prefix does not matter here.
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> ModSpintaMuroDati.NomeElementoXml(Nothing) Then
      Throw New ErrXmlConvNomeElementoException(ModSpintaMuroDati.NomeElementoXml(Nothing), rdr.LocalName)
    End If

    ' The first attribute must be versione; any other first attribute throws even if versione
    ' appears later.
    If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException(ModSpintaMuroDati.NomeElementoXml(Nothing), "versione")
    End If
    If rdr.Value <> "1.0" And rdr.Value <> "1.1" Then
      Throw New ErrXmlConvVersioneException(ModSpintaMuroDati.NomeElementoXml(Nothing), rdr.Value)
    End If
    ' Parsed with the invariant culture so "1.1" becomes 1.1 on every system, which the later vrs
    ' >= 1.1 test relies on.
    vrs = Double.Parse(rdr.Value, InvariantCulture)

    ' Unknown attributes are skipped, and an attribute that is absent leaves the field with its
    ' current value.
    Do While rdr.MoveToNextAttribute
      n = rdr.LocalName
      If n = "met" Then
        m_met = CType(XmlConvert.ToInt32(rdr.Value), ModSpintaMuro.ModMetodo)
      ElseIf n = "d" Then
        m_d = XmlConvert.ToDouble(rdr.Value)
      ElseIf n = "dzsp" Then
        m_dzsp = XmlConvert.ToDouble(rdr.Value)
      ElseIf n = "lsp" Then
        m_lsp = XmlConvert.ToDouble(rdr.Value)
      End If
    Loop
    ' Returns the reader from the attributes to the element itself so that Depth and Read work on
    ' the element.
    rdr.MoveToElement()

    ' d is the depth of this element; any later node at depth d or less means the element has
    ' ended.
    d = rdr.Depth
    rdr.Read()
    ' An empty element yields no deeper node, so nothing past the attributes is read.
    If rdr.Depth > d Then

      ' Skips whitespace, comments and other non-element nodes until the first child; if the
      ' element closes first, the method returns with the members unchanged.
      Do
        If rdr.NodeType = XmlNodeType.Element Then
          ' Each member reader is expected to leave the reader past its own element; the loops
          ' between calls then skip non-element nodes, and reaching depth d returns early, keeping
          ' the current values of the members not yet read.
          c.ConvertiDaXml(rdr, ns_uri)

          Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= d Then
              Exit Sub
            End If
          Loop
          m_mur.ConvertiDaXml(rdr, ns_uri)

          Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= d Then
              Exit Sub
            End If
          Loop
          m_cna.ConvertiDaXml(rdr, ns_uri)

          Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= d Then
              Exit Sub
            End If
          Loop
          m_tef.ConvertiDaXml(rdr, ns_uri)

          Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= d Then
              Exit Sub
            End If
          Loop
          ' The profile is read as a whole, then the water table's lower limit, HUltimo and the
          ' Jaky K0 method of every layer are forced to the values the constructor uses, whatever
          ' the file held.
          m_str.ConvertiDaXml(rdr, ns_uri)
          m_str.Falda(0).z1 = -3.4028234663852886E+38
          m_str.HUltimo = +3.4028234663852886E+38
          For i As Integer = 0 To m_str.StrNumero - 1
            m_str.Strato(i).Terra.K0Mc = Geo.MCalK0.Jaky
          Next
          ' Version 1.0 files have no DM 88 element, so for them the DM 88 data is replaced by a
          ' new default object instead of reading the next child.
          If vrs >= 1.1 Then

            Do While rdr.NodeType <> XmlNodeType.Element
              rdr.Read()
              If rdr.Depth <= d Then
                Exit Sub
              End If
            Loop
            m_nor_DM88.ConvertiDaXml(rdr, ns_uri)
          Else
            m_nor_DM88 = New ModSpintaMuro.DatiDM88
          End If

          Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= d Then
              Exit Sub
            End If
          Loop
          m_nor_EC7p1.ConvertiDaXml(rdr, ns_uri)

          Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= d Then
              Exit Sub
            End If
          Loop
          m_nor_3274.ConvertiDaXml(rdr, ns_uri)

          Do While rdr.NodeType <> XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= d Then
              Exit Sub
            End If
          Loop
          m_nor_EC8p5.ConvertiDaXml(rdr, ns_uri)

          ' After the last expected child, moves the reader out of this element using its depth d,
          ' so the caller continues after it.
          XmlConv.XmlEsciDaElemento(rdr, d)
          Exit Sub
        End If

        ' Reached only while looking for the first child element; a return to depth d ends the
        ' element without reading anything more.
        rdr.Read()
        If rdr.Depth <= d Then
          Exit Sub
        End If
      Loop

    End If
  End Sub

#End Region

#Region "Equals"

  ''' <summary>
  ''' Two instances are equal when the base data are equal and the method, all member objects, the
  ''' friction ratio and both spacing values match.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim dat As ModSpintaMuroDati

    ' The base comparison runs before the Nothing and type tests.
    If MyBase.Equals(obj) = False Then Return False
    If obj Is Nothing Then Return False

    If (TypeOf obj Is ModSpintaMuroDati) = False Then Return False
    dat = obj

    If m_met <> dat.m_met Then Return False

    ' Object.Equals returns True for the same reference, False when exactly one side is Nothing,
    ' and otherwise calls the member's own Equals.
    If Object.Equals(m_mur, dat.m_mur) = False Then
      Return False
    End If
    If Object.Equals(m_cna, dat.m_cna) = False Then
      Return False
    End If
    If Object.Equals(m_tef, dat.m_tef) = False Then
      Return False
    End If
    If Object.Equals(m_str, dat.m_str) = False Then
      Return False
    End If

    ' Doubles are compared exactly, so values that differ only by rounding make the instances
    ' unequal.
    If m_d <> dat.m_d Then Return False

    If Object.Equals(m_nor_DM88, dat.m_nor_DM88) = False Then
      Return False
    End If
    If Object.Equals(m_nor_EC7p1, dat.m_nor_EC7p1) = False Then
      Return False
    End If
    If Object.Equals(m_nor_3274, dat.m_nor_3274) = False Then
      Return False
    End If
    If Object.Equals(m_nor_EC8p5, dat.m_nor_EC8p5) = False Then
      Return False
    End If

    ' m_dzsp and m_lsp take part in equality, and their setters mark the data as modified.
    If m_dzsp <> dat.m_dzsp Then Return False
    If m_lsp <> dat.m_lsp Then Return False

    Return True
  End Function

#End Region

End Class
