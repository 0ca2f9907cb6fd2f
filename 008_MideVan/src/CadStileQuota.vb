Imports System.Runtime.Serialization
Imports System.ComponentModel

''' <summary> 
''' Classe che definisce gli attributi di uno stile per le quote. 
''' </summary> 
<Serializable()>
Public NotInheritable Class CadStileQuota
    Inherits CadStile

    'Linee quota
    Private m_litr As CadDatiTratto
    ''' <summary>
    ''' Each Usa flag only chooses whether its paired data object is applied. The data object
    ''' always exists, so switching a flag off keeps its settings for when it is switched back
    ''' on.
    ''' </summary>
    Private m_liua As Boolean
    Private m_lida As CadDatiTinta
    'Testo
    Private m_tedt As CadDatiGlifo
    Private m_teur As Boolean
    Private m_tert As CadDatiTinta
    Private m_teus As Boolean
    Private m_teds As CadDatiTinta
    Private m_teub As Boolean
    Private m_tedbt As CadDatiTratto
    Private m_tedbs As CadDatiTinta
    'Linee di estensione
    Private m_estr As CadDatiTratto
    Private m_esua As Boolean
    Private m_esda As CadDatiTinta
    Private m_dtl As Single
    Private m_atd As Boolean
    Private m_dst As Boolean
    'Freccia
    Private m_dpf As Single
    Private m_tpf As Cad.TipoPuntaFreccia
    'Numero decimali
    Private m_tand As Byte
    'Altre dimensioni
    Private m_dpe As Single 'Distanza estensione
    Private m_lme As Single 'Lunghezza max estensione

    Public Sub New()
        Me.New(String.Empty, -1, True, True)
    End Sub

    Friend Sub New(nome As String, ind As Integer, vis As Boolean, pro As Boolean)
        MyBase.New(nome, ind, vis, pro)
        ' Each data object is created with Me, so it is owned by this style from the start.
        ' The dimension line and text border start at 0.2, the extension lines at 0.1.
        m_litr = New CadDatiTratto(Me, 0.2!)
        m_liua = False
        m_lida = New CadDatiTinta(Me)
        m_tedt = New CadDatiGlifo(Me, "Arial", 4!)
        m_teur = False
        m_tert = New CadDatiTinta(Me)
        m_teus = False
        m_teds = New CadDatiTinta(Me)
        m_teub = False
        m_tedbt = New CadDatiTratto(Me, 0.2!)
        m_tedbs = New CadDatiTinta(Me)
        m_estr = New CadDatiTratto(Me, 0.1!)
        m_esua = False
        m_esda = New CadDatiTinta(Me)
        ' These starting values must stay in step with the DefaultValue attributes on the
        ' properties. They are 0 for DistanzaTestoLinea, True for AdattaTesto, 2 for
        ' DimensioniPuntaFreccia, NumeroDecimali and DistanzaEstensione, 40 for
        ' LunghezzaMaxEstensione, and False for the flags. The property grid compares against
        ' the attribute, not this constructor, to show a value as changed and to reset it.
        m_dtl = 0.0!
        m_atd = True
        m_dst = False
        m_dpf = 2.0!
        ' StilePuntaFreccia has no DefaultValue attribute. ResetStilePuntaFreccia and
        ' ShouldSerializeStilePuntaFreccia take its place, so all three must name the same
        ' value.
        m_tpf = Cad.TipoPuntaFreccia.PallinoVuoto
        m_tand = 2
        m_dpe = 2.0!
        m_lme = 40.0!
    End Sub

    ''' <summary> 
    ''' Serializzazione di un oggetto. 
    ''' </summary> 
    ''' <param name="info">Informazioni per la serializzazione.</param> 
    ''' <param name="context">Informazioni sull'origine e la destinazione della 
    ''' serializzazione.</param> 
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Each key must match the one written in AddObjectData. A renamed or missing key makes
        ' the Get call throw SerializationException, and the saved style cannot be loaded. The
        ' base constructor reads the shared style fields before these.
        MyBase.New(info, context)
        Me.m_litr = CType(info.GetValue("LinDatiStileLinea", GetType(CadDatiTratto)), CadDatiTratto)
        Me.m_liua = info.GetBoolean("LinUsaDatiArea")
        Me.m_lida = CType(info.GetValue("LinDatiStileArea", GetType(CadDatiTinta)), CadDatiTinta)
        Me.m_tedt = CType(info.GetValue("TesDatiStileTesto", GetType(CadDatiGlifo)), CadDatiGlifo)
        Me.m_teur = info.GetBoolean("TesUsaDatiAreaTesto")
        Me.m_tert = CType(info.GetValue("TesDatiAreaTesto", GetType(CadDatiTinta)), CadDatiTinta)
        Me.m_teus = info.GetBoolean("TesUsaSfondo")
        Me.m_teds = CType(info.GetValue("TesDatiSfondo", GetType(CadDatiTinta)), CadDatiTinta)
        Me.m_teub = info.GetBoolean("TesUsaBordo")
        Me.m_tedbt = CType(info.GetValue("TesDatiBordoLinea", GetType(CadDatiTratto)), CadDatiTratto)
        Me.m_tedbs = CType(info.GetValue("TesDatiBordoArea", GetType(CadDatiTinta)), CadDatiTinta)
        Me.m_estr = CType(info.GetValue("EstDatiStileLinea", GetType(CadDatiTratto)), CadDatiTratto)
        Me.m_esua = info.GetBoolean("EstUsaDatiArea")
        Me.m_esda = CType(info.GetValue("EstDatiStileArea", GetType(CadDatiTinta)), CadDatiTinta)
        Me.m_dtl = info.GetSingle("DistanzaTestoLinea")
        Me.m_atd = info.GetBoolean("AdattaTesto")
        Me.m_dst = info.GetBoolean("DisegnaSoloTesto")
        Me.m_dpf = info.GetSingle("DimensioniPuntaFreccia")
        ' The enum is read back with its own type and then cast, matching the typed AddValue
        ' in AddObjectData.
        Me.m_tpf = CType(info.GetValue("StilePuntaFreccia", GetType(Cad.TipoPuntaFreccia)), Cad.TipoPuntaFreccia)
        Me.m_tand = info.GetByte("NumeroDecimali")
        Me.m_dpe = info.GetSingle("DistanzaEstensione")
        Me.m_lme = info.GetSingle("LunghezzaMaxEstensione")
    End Sub

    ''' <summary> 
    ''' Serializzazione di un oggetto. 
    ''' </summary> 
    ''' <param name="info">Informazioni per la serializzazione.</param> 
    ''' <param name="context">Informazioni sull'origine e la destinazione della 
    ''' serializzazione.</param> 
    Protected Overrides Sub AddObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' These names are the stored format, so renaming one breaks styles saved earlier. The
        ' order of the AddValue calls does not matter, only the names and types.
        info.AddValue("LinDatiStileLinea", Me.m_litr, GetType(CadDatiTratto))
        info.AddValue("LinUsaDatiArea", Me.m_liua)
        info.AddValue("LinDatiStileArea", Me.m_lida, GetType(CadDatiTinta))
        info.AddValue("TesDatiStileTesto", Me.m_tedt, GetType(CadDatiGlifo))
        info.AddValue("TesUsaDatiAreaTesto", Me.m_teur)
        info.AddValue("TesDatiAreaTesto", Me.m_tert, GetType(CadDatiTinta))
        info.AddValue("TesUsaSfondo", Me.m_teus)
        info.AddValue("TesDatiSfondo", Me.m_teds, GetType(CadDatiTinta))
        info.AddValue("TesUsaBordo", Me.m_teub)
        info.AddValue("TesDatiBordoLinea", Me.m_tedbt, GetType(CadDatiTratto))
        info.AddValue("TesDatiBordoArea", Me.m_tedbs, GetType(CadDatiTinta))
        info.AddValue("EstDatiStileLinea", Me.m_estr, GetType(CadDatiTratto))
        info.AddValue("EstUsaDatiArea", Me.m_esua)
        info.AddValue("EstDatiStileArea", Me.m_esda, GetType(CadDatiTinta))
        info.AddValue("DistanzaTestoLinea", Me.m_dtl)
        info.AddValue("AdattaTesto", Me.m_atd)
        info.AddValue("DisegnaSoloTesto", Me.m_dst)
        info.AddValue("DimensioniPuntaFreccia", Me.m_dpf)
        info.AddValue("StilePuntaFreccia", Me.m_tpf, GetType(Cad.TipoPuntaFreccia))
        info.AddValue("NumeroDecimali", Me.m_tand)
        info.AddValue("DistanzaEstensione", Me.m_dpe)
        info.AddValue("LunghezzaMaxEstensione", Me.m_lme)
    End Sub

    ''' <summary> 
    ''' Ottiene la tipologia dello stile. 
    ''' </summary> 
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Friend Overrides ReadOnly Property StileTipo() As TipologiaStile
        Get
            ' This value is fixed for the class and does not depend on any field.
            Return TipologiaStile.Quota
        End Get
    End Property

    ''' <summary>
    ''' Clona lo stile.
    ''' </summary>
    Friend Overrides Function Clone() As CadStile
        ' MemberwiseClone copies every value field but leaves the nested data objects shared
        ' with the source. Each one is therefore cloned and pointed back at the copy. Any one
        ' left shared would let an edit on the clone change the source's look and report to
        ' the source instead. A new CadDati field must be added to this list too.
        Dim risultato As CadStileQuota = CType(Me.MemberwiseClone(), CadStileQuota)
        'Ripristina il proprietario dello stile
        risultato.m_litr = m_litr.Clone()
        ' Stile is set after Clone because the cloned data still names the source style as its
        ' owner.
        risultato.m_litr.Stile = risultato
        risultato.m_lida = m_lida.Clone()
        risultato.m_lida.Stile = risultato
        risultato.m_tedt = m_tedt.Clone()
        risultato.m_tedt.Stile = risultato
        risultato.m_tert = m_tert.Clone()
        risultato.m_tert.Stile = risultato
        risultato.m_teds = m_teds.Clone()
        risultato.m_teds.Stile = risultato
        risultato.m_tedbt = m_tedbt.Clone()
        risultato.m_tedbt.Stile = risultato
        risultato.m_tedbs = m_tedbs.Clone()
        risultato.m_tedbs.Stile = risultato
        risultato.m_estr = m_estr.Clone()
        risultato.m_estr.Stile = risultato
        risultato.m_esda = m_esda.Clone()
        risultato.m_esda.Stile = risultato
        'Restituisce il risultato
        Return risultato
    End Function

    ''' <summary> 
    ''' Determina se l'oggetto specificato è uguale a quello corrente. 
    ''' </summary> 
    ''' <param name="obj">Oggetto da confrontare con quello corrente.</param> 
    ''' <returns>true in caso di uguaglianza.</returns> 
    Public Overrides Function Equals(obj As Object) As Boolean
        ' The base comparison decides first. The Nothing and type checks below guard the cast
        ' to CadStileQuota.
        If (Not MyBase.Equals(obj)) Then Return False
        If (obj Is Nothing) Then Return False
        If (Not TypeOf obj Is CadStileQuota) Then Return False
        Dim a As CadStileQuota = CType(obj, CadStileQuota)
        ' Object.Equals treats two Nothing values as equal and otherwise compares the nested
        ' data through its own Equals, so this compares by value, not by reference.
        If (Not Object.Equals(Me.m_litr, a.m_litr)) Then Return False
        If (Not Me.m_liua = a.m_liua) Then Return False
        If (Not Object.Equals(Me.m_lida, a.m_lida)) Then Return False
        If (Not Object.Equals(Me.m_tedt, a.m_tedt)) Then Return False
        If (Not Me.m_teur = a.m_teur) Then Return False
        If (Not Object.Equals(Me.m_tert, a.m_tert)) Then Return False
        If (Not Me.m_teus = a.m_teus) Then Return False
        If (Not Object.Equals(Me.m_teds, a.m_teds)) Then Return False
        If (Not Me.m_teub = a.m_teub) Then Return False
        If (Not Object.Equals(Me.m_tedbt, a.m_tedbt)) Then Return False
        If (Not Object.Equals(Me.m_tedbs, a.m_tedbs)) Then Return False
        If (Not Object.Equals(Me.m_estr, a.m_estr)) Then Return False
        If (Not Me.m_esua = a.m_esua) Then Return False
        If (Not Object.Equals(Me.m_esda, a.m_esda)) Then Return False
        ' Singles are compared with =, so a NaN value never equals itself, and a style holding
        ' NaN differs even from its own clone. 0.0 and -0.0 compare equal.
        If (Not Me.m_dtl = a.m_dtl) Then Return False
        If (Not Me.m_atd = a.m_atd) Then Return False
        If (Not Me.m_dst = a.m_dst) Then Return False
        If (Not Me.m_dpf = a.m_dpf) Then Return False
        If (Not Me.m_tpf = a.m_tpf) Then Return False
        If (Not Me.m_tand = a.m_tand) Then Return False
        If (Not Me.m_dpe = a.m_dpe) Then Return False
        If (Not Me.m_lme = a.m_lme) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Ottiene o imposta lo stile tratto per la linea della quota.
    ''' </summary>
    <Category("MideVan - Linea")>
    <Description("Stile tratto per la linea della quota.")>
    Public Property Linea() As CadDatiTratto
        Get
            Return Me.m_litr
        End Get
        Set(value As CadDatiTratto)
            ' Object.Equals returns True for the same reference, so this condition is in
            ' effect a reference check. A distinct instance is always adopted and reported,
            ' even when equal in value, so that it takes this style as owner. Assigning the
            ' current instance again does nothing.
            If (Not Me.m_litr Is value OrElse Not Object.Equals(Me.m_litr, value)) Then
                Me.m_litr = value
                ' value must not be Nothing, because its owner is set here. After this line
                ' its Stile names this style instead of any previous one.
                Me.m_litr.Stile = Me
                'Segnala che lo stile è cambiato
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary> 
    ''' Ottiene o imposta se utilizzare lo stile riempimento per la linea della quota. 
    ''' </summary> 
    <Category("MideVan - Linea")>
    <DefaultValue(False)>
    <Description("Stabilisce se utilizzare lo stile riempimento per la linea della quota.")>
    Public Property UsaRiempimentoLinea() As Boolean
        Get
            Return Me.m_liua
        End Get
        Set(value As Boolean)
            ' Only a real change is reported, so setting the current value raises nothing. The
            ' other Boolean, Byte and enum setters follow the same rule.
            If (Me.m_liua <> value) Then
                Me.m_liua = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta lo stile riempimento per la linea della quota.
    ''' </summary>
    <Category("MideVan - Linea")>
    <Description("Stile riempimento per la linea della quota.")>
    Public Property RiempimentoLinea() As CadDatiTinta
        Get
            Return Me.m_lida
        End Get
        Set(value As CadDatiTinta)
            If (Not Me.m_lida Is value OrElse Not Object.Equals(Me.m_lida, value)) Then
                Me.m_lida = value
                Me.m_lida.Stile = Me
                'Segnala che lo stile è cambiato
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta lo stile testo.
    ''' </summary>
    <Category("MideVan - Testo")>
    <Description("Stile testo.")>
    Public Property Testo() As CadDatiGlifo
        Get
            Return Me.m_tedt
        End Get
        Set(value As CadDatiGlifo)
            If (Not Me.m_tedt Is value OrElse Not Object.Equals(Me.m_tedt, value)) Then
                Me.m_tedt = value
                Me.m_tedt.Stile = Me
                'Segnala che lo stile è cambiato
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta se utilizzare lo stile riempimento per il testo della quota.
    ''' </summary>
    <Category("MideVan - Testo")>
    <DefaultValue(False)>
    <Description("Stabilisce se utilizzare lo stile riempimento per il testo.")>
    Public Property UsaRiempimentoTesto() As Boolean
        Get
            Return Me.m_teur
        End Get
        Set(value As Boolean)
            If (Me.m_teur <> value) Then
                Me.m_teur = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta lo stile riempimento per il testo.
    ''' </summary>
    <Category("MideVan - Testo")>
    <Description("Stile riempimento testo.")>
    Public Property RiempimentoTesto() As CadDatiTinta
        Get
            Return Me.m_tert
        End Get
        Set(value As CadDatiTinta)
            If (Not Me.m_tert Is value OrElse Not Object.Equals(Me.m_tert, value)) Then
                Me.m_tert = value
                Me.m_tert.Stile = Me
                'Segnala che lo stile è cambiato
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta se attivare lo sfondo colorato per il testo della quota.
    ''' </summary>
    <Category("MideVan - Sfondo Testo")>
    <DefaultValue(False)>
    <Description("Stabilisce se attivare lo sfondo colorato per il testo.")>
    Public Property UsaSfondoTesto() As Boolean
        Get
            Return Me.m_teus
        End Get
        Set(value As Boolean)
            If (Me.m_teus <> value) Then
                Me.m_teus = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta lo stile riempimento sfondo per il testo.
    ''' </summary>
    <Category("MideVan - Sfondo Testo")>
    <Description("Stile riempimento sfondo per il testo.")>
    Public Property RiempimentoSfondoTesto() As CadDatiTinta
        Get
            Return Me.m_teds
        End Get
        Set(value As CadDatiTinta)
            If (Not Me.m_teds Is value OrElse Not Object.Equals(Me.m_teds, value)) Then
                Me.m_teds = value
                Me.m_teds.Stile = Me
                'Segnala che lo stile è cambiato
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta se attivare il bordo colorato per il testo della quota.
    ''' </summary>
    <Category("MideVan - Bordo Testo")>
    <DefaultValue(False)>
    <Description("Stabilisce se attivare il bordo colorato per il testo.")>
    Public Property UsaBordoTesto() As Boolean
        Get
            Return Me.m_teub
        End Get
        Set(value As Boolean)
            If (Me.m_teub <> value) Then
                Me.m_teub = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta lo stile tratto bordo per il testo della quota.
    ''' </summary>
    <Category("MideVan - Bordo Testo")>
    <Description("Stile tratto bordo per il testo.")>
    Public Property TrattoBordoTesto() As CadDatiTratto
        Get
            Return Me.m_tedbt
        End Get
        Set(value As CadDatiTratto)
            If (Not Me.m_tedbt Is value OrElse Not Object.Equals(Me.m_tedbt, value)) Then
                Me.m_tedbt = value
                Me.m_tedbt.Stile = Me
                'Segnala che lo stile è cambiato
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta lo stile riempimento bordo per il testo della quota.
    ''' </summary>
    <Category("MideVan - Bordo Testo")>
    <Description("Stile riempimento bordo per il testo.")>
    Public Property RiempimentoBordoTesto() As CadDatiTinta
        Get
            Return Me.m_tedbs
        End Get
        Set(value As CadDatiTinta)
            If (Not Me.m_tedbs Is value OrElse Not Object.Equals(Me.m_tedbs, value)) Then
                Me.m_tedbs = value
                Me.m_tedbs.Stile = Me
                'Segnala che lo stile è cambiato
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta lo stile tratto per le linee di estensione della quota.
    ''' </summary>
    <Category("MideVan - Estensione")>
    <Description("Stile tratto per le linee di estensione della quota.")>
    Public Property Estensione() As CadDatiTratto
        Get
            Return Me.m_estr
        End Get
        Set(value As CadDatiTratto)
            If (Not Me.m_estr Is value OrElse Not Object.Equals(Me.m_estr, value)) Then
                Me.m_estr = value
                Me.m_estr.Stile = Me
                'Segnala che lo stile è cambiato
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta se utilizzare lo stile riempimento per le linee di estensione della quota.
    ''' </summary>
    <Category("MideVan - Estensione")>
    <DefaultValue(False)>
    <Description("Stabilisce se utilizzare lo stile riempimento per le linee di estensione della quota.")>
    Public Property UsaRiempimentoEstensione() As Boolean
        Get
            Return Me.m_esua
        End Get
        Set(value As Boolean)
            If (Me.m_esua <> value) Then
                Me.m_esua = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta lo stile riempimento per le linee di estensione della quota.
    ''' </summary>
    <Category("MideVan - Estensione")>
    <Description("Stile riempimento per le linee di estensione della quota.")>
    Public Property RiempimentoEstensione() As CadDatiTinta
        Get
            Return Me.m_esda
        End Get
        Set(value As CadDatiTinta)
            If (Not Me.m_esda Is value OrElse Not Object.Equals(Me.m_esda, value)) Then
                Me.m_esda = value
                Me.m_esda.Stile = Me
                'Segnala che lo stile è cambiato
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta la distanza del testo dalla linea della quota.
    ''' </summary>
    <Category("MideVan - Testo")>
    <DefaultValue(0.0!)>
    <Description("Distanza del testo dalla linea di quota in dimensioni stile [mm, di solito].")>
    Public Property DistanzaTestoLinea() As Single
        Get
            Return Me.m_dtl
        End Get
        Set(value As Single)
            ' This follows the same rule as Equals. Assigning NaN always counts as a change
            ' and is reported every time, while -0.0 over 0.0 is not reported.
            If (Me.m_dtl <> value) Then
                Me.m_dtl = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta se adattare il testo alle dimensioni della quota.
    ''' </summary>
    <Category("MideVan - Testo")>
    <DefaultValue(True)>
    <Description("Adatta il testo alle dimensioni della quota.")>
    Public Property AdattaTesto() As Boolean
        Get
            Return Me.m_atd
        End Get
        Set(value As Boolean)
            If (Me.m_atd <> value) Then
                Me.m_atd = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene se deve essere disegnato solo il testo della quota.
    ''' </summary>
    <Category("MideVan - Testo")>
    <DefaultValue(False)>
    <Description("Stabilisce se deve essere disegnato solo il testo della quota.")>
    Public Property DisegnaSoloTesto() As Boolean
        Get
            Return Me.m_dst
        End Get
        Set(value As Boolean)
            If (Me.m_dst <> value) Then
                Me.m_dst = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta il numero di cifre decimali per il testo.
    ''' </summary>
    <Category("MideVan - Testo")>
    <DefaultValue(CByte(2))>
    <Description("Numero di cifre decimali per il testo.")>
    Public Property NumeroDecimali() As Byte
        Get
            Return Me.m_tand
        End Get
        Set(value As Byte)
            ' The Byte type limits this to 0 through 255 decimals, and no narrower range is
            ' enforced here.
            If (Me.m_tand <> value) Then
                Me.m_tand = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta le dimensioni della punta della freccia.
    ''' </summary>
    <Category("MideVan - Freccia")>
    <DefaultValue(2.0!)>
    <Description("Dimensioni della punta della freccia in dimensioni stile [mm, di solito].")>
    Public Property DimensioniPuntaFreccia() As Single
        Get
            Return Me.m_dpf
        End Get
        Set(value As Single)
            If (Me.m_dpf <> value) Then
                Me.m_dpf = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta lo stile della punta della freccia.
    ''' </summary>
    <Category("MideVan - Freccia")>
    <Description("Stile della punta della freccia.")>
    Public Property StilePuntaFreccia() As Cad.TipoPuntaFreccia
        Get
            Return Me.m_tpf
        End Get
        Set(value As Cad.TipoPuntaFreccia)
            If (Me.m_tpf <> value) Then
                Me.m_tpf = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The property grid finds this method by name to reset StilePuntaFreccia. It goes
    ''' through the property, so a real change calls SegnalaStileCambiato.
    ''' </summary>
    Friend Sub ResetStilePuntaFreccia()
        Me.StilePuntaFreccia = Cad.TipoPuntaFreccia.PallinoVuoto
    End Sub
    ''' <summary>
    ''' This is found by name together with ResetStilePuntaFreccia. True means the value differs
    ''' from PallinoVuoto, so the grid shows it as changed and designer serialization writes it.
    ''' </summary>
    Friend Function ShouldSerializeStilePuntaFreccia() As Boolean
        Return Me.m_tpf <> Cad.TipoPuntaFreccia.PallinoVuoto
    End Function

    ''' <summary>
    ''' Ottiene o imposta la distanza dal punto quotato per disegnare le linee di estensione.
    ''' </summary>
    <Category("MideVan - Estensione")>
    <DefaultValue(2.0!)>
    <Description("Distanza dal punto quotato per le linee di estensione in dimensioni stile [mm, di solito].")>
    Public Property DistanzaEstensione() As Single
        Get
            Return Me.m_dpe
        End Get
        Set(value As Single)
            If (Me.m_dpe <> value) Then
                Me.m_dpe = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ottiene o imposta la lunghezza massima da disegnare per le linee di estensione.
    ''' </summary>
    <Category("MideVan - Estensione")>
    <DefaultValue(40.0!)>
    <Description("Lunghezza massima delle linee di estensione in dimensioni stile [mm, di solito].")>
    Public Property LunghezzaMaxEstensione() As Single
        Get
            Return Me.m_lme
        End Get
        Set(value As Single)
            If (Me.m_lme <> value) Then
                Me.m_lme = value
                Me.SegnalaStileCambiato()
            End If
        End Set
    End Property

End Class
