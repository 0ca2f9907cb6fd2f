' Holds every input of the pile-capacity environment: the pile, the layered soil profile, one set
' of base, shaft and tension capacity methods per layer, the check cases with their partial
' factors, and the SPT and CPT tests. Editing goes through the public properties and methods. Each
' one changes the stored objects and then calls SegnalaModifica and ControllaDatoInserito, which
' the base ModDati provides. The three per-layer method lists are kept at the same length and
' order as the soil layers, either by ImpostaDatiPortatePerStrati or by mirroring each layer
' insert and delete. Clone, the XML reader and writer, and Equals all walk the same set of fields
' in the same order, so a new field must be added to each of them.
Imports MideVan.Geo
''' <summary>
''' Classe di dati per il programma ProGeo, ambiente Pali
''' </summary>
<Serializable()> _
Public NotInheritable Class ModPortaPalDati
    Inherits ModDati

    '******************************
    '*****      VARIABILI     *****
    '******************************

    '{Ambiente pali}
    Private m_pal As ModPortaPal.ModPalo 'Tipologia, geometri e materiali del palo
    ''' <summary>
    ''' Layer profile and water tables. The index of a layer here is the same index used in m_mqb,
    ''' m_mqs and m_mtr.
    ''' </summary>
    Private m_str As GeoStrPiana2d    'Stratigrafia
    ''' <summary>
    ''' One entry per soil layer, aligned by index with m_str. The setters of Stratigrafia and
    ''' StrNumero, the layer edit methods and the XML reader all keep this alignment.
    ''' </summary>
    Private m_mqb As List(Of GeoPaloInsMetQb)    'Metodi portata di base
    ''' <summary>
    ''' Shaft capacity settings, one per layer, kept in step with m_mqb and m_str.
    ''' </summary>
    Private m_mqs As List(Of GeoPaloInsMetQs)    'Metodi portata laterale
    ''' <summary>
    ''' Tension capacity settings, one per layer. Files written as version 1.0 have no entries for
    ''' this list, so the reader rebuilds it from defaults.
    ''' </summary>
    Private m_mtr As List(Of GeoPaloInsMetTr)    'Metodi portata di trazione
    ''' <summary>
    ''' Check cases. CasElimina refuses to remove the last one and CasSvuota leaves one default
    ''' case. Through these two methods the list is never left empty, but the Clear in the
    ''' CasAggiungi* methods and the XML reader can still produce other counts.
    ''' </summary>
    Private m_cas As List(Of ModPortaPal.ModCaso)    'Casi di verifica sia combinazioni di carico sia fattori sicurezza
    ''' <summary>
    ''' SPT tests in insertion order. DatiPaloCopia passes them on in this same order.
    ''' </summary>
    Private m_spt As List(Of GeoProvaSPT) 'Prove SPT
    ''' <summary>
    ''' CPT tests in insertion order. They are handled exactly like m_spt, with a different default
    ''' depth step.
    ''' </summary>
    Private m_cpt As List(Of GeoProvaCPT) 'Prove CPT

    '******************************
    '*****      PROPRIETA'    *****
    '******************************

    '{ambiente pali}
    Friend Sub New()

        ' The pile is created first because later defaults, such as the first SPT/CPT depth in
        ' SptAggiungiDato, read its P0.x.
        Me.m_pal                    = New ModPortaPal.ModPalo
        ' The default pile has length 800, its head at (0, 100) and no inclination. The numbers
        ' are in whatever units the rest of the Geo library uses.
        Me.m_pal.Lunghezza          = 800
        Me.m_pal.P0                 = New G2dPunto(0, 100)
        Me.m_pal.Inclinazione       = 0

        ' The default profile has two layers: clay from z = 0 and sand from z = -500. The second
        ' StrZ0 is lower, so depth grows as z decreases.
        Me.m_str                    = New GeoStrPiana2d
        ' StrImposta(2) must run before any Strato(i) or StrZ0(i) is touched, because it sizes the
        ' layer arrays that indexes 0 and 1 use.
        Me.m_str.StrImposta(2)
        ' First layer. Each soil parameter array holds one value (CoeNumero, FiNumero and SuNumero
        ' are all 1), and only index 0 is read and written by the StrCoe, StrFi and StrSu
        ' properties.
        Me.m_str.StrZ0(0)                   = 0
        Me.m_str.Strato(0).Terra.Tipo       = Geo.TipoTerreno.Terreno
        Me.m_str.Strato(0).Terra.ClasseTerreno = GeoClasseTerreno.ClasseArgillaMedia
        Me.m_str.Strato(0).Terra.Nome       = "argilla"
        ' Unit weights are given divided by 1000, so dry weight 1.8/1000 stays below saturated
        ' weight 1.9/1000, as EseguiControllo requires.
        Me.m_str.Strato(0).Terra.Gd         = 1.8 / 1000
        Me.m_str.Strato(0).Terra.Gt         = 1.9 / 1000
        Me.m_str.Strato(0).Terra.OCR        = 1
        Me.m_str.Strato(0).Terra.CoeNumero  = 1
        Me.m_str.Strato(0).Terra.Coe(0)     = 0.1
        Me.m_str.Strato(0).Terra.FiNumero   = 1
        Me.m_str.Strato(0).Terra.Fi(0)      = 22
        Me.m_str.Strato(0).Terra.SuNumero   = 1
        Me.m_str.Strato(0).Terra.Su(0)      = 0.8
        ' Second layer, starting at z = -500. It has zero cohesion and zero undrained strength,
        ' and only the friction angle is non-zero.
        Me.m_str.StrZ0(1)                   = - 500
        Me.m_str.Strato(1).Terra.Tipo       = Geo.TipoTerreno.Terreno
        Me.m_str.Strato(1).Terra.ClasseTerreno = GeoClasseTerreno.ClasseSabbiaMedia
        Me.m_str.Strato(1).Terra.Nome       = "sabbia"
        Me.m_str.Strato(1).Terra.Gd         = 1.9 / 1000
        Me.m_str.Strato(1).Terra.Gt         = 2 / 1000
        Me.m_str.Strato(1).Terra.OCR        = 1
        Me.m_str.Strato(1).Terra.CoeNumero  = 1
        Me.m_str.Strato(1).Terra.Coe(0)     = 0
        Me.m_str.Strato(1).Terra.FiNumero   = 1
        Me.m_str.Strato(1).Terra.Fi(0)      = 34
        Me.m_str.Strato(1).Terra.SuNumero   = 1
        Me.m_str.Strato(1).Terra.Su(0)      = 0
        ' Set after the layers so that it applies to the profile just built.
        Me.m_str.HUltimo = 500.0
        ' One water table, active, spanning z from -700 to -1000. It therefore lies within the
        ' sand layer, which starts at -500.
        Me.m_str.FalImposta(1)
        Me.m_str.Falda(0).Attiva            = True
        Me.m_str.Falda(0).z0                = -700
        Me.m_str.Falda(0).z1                = -1000

        ' The three method lists are created empty here. The call below then fills them with one
        ' default entry per layer, so the lists must exist and m_str must already hold its layers
        ' before that call.
        Me.m_mqb = New List(Of GeoPaloInsMetQb)
        Me.m_mqs = New List(Of GeoPaloInsMetQs)
        Me.m_mtr = New List(Of GeoPaloInsMetTr)
        ' With two layers this adds two entries to each list. Each entry's defaults are chosen
        ' from the soil category of the layer at the same index.
        ImpostaDatiPortatePerStrati()

        ' A new instance starts with two default check cases, not one.
        Me.m_cas = New List(Of ModPortaPal.ModCaso)
        Me.m_cas.Add(New ModPortaPal.ModCaso)
        Me.m_cas.Add(New ModPortaPal.ModCaso)

        ' Test lists start empty. The CPT and SPT editors add tests on demand.
        Me.m_spt = New List(Of GeoProvaSPT)
        Me.m_cpt = New List(Of GeoProvaCPT)

    End Sub

    ''' <summary>
    ''' Direct access to the pile object without change notification. Edits made through the
    ''' returned object are not flagged as modifications; the Pal* properties are the notifying
    ''' path.
    ''' </summary>
    Friend Property Palo() As ModPortaPal.ModPalo
        Get
            ' Returns the stored instance, so a caller can change it in place.
            Return Me.m_pal
        End Get
        Set(ByVal Value As ModPortaPal.ModPalo)
            ' Replacing the pile does not call SegnalaModifica or ControllaDatoInserito.
            Me.m_pal = Value
        End Set
    End Property

    ''' <summary>
    ''' Replacing the profile is the only Friend setter here that resyncs the per-layer method
    ''' lists.
    ''' </summary>
    Friend Property Stratigrafia() As GeoStrPiana2d
        Get
            Return Me.m_str
        End Get
        Set(ByVal Value As GeoStrPiana2d)
            ' Assign first, because ImpostaDatiPortatePerStrati reads the new m_str to decide how
            ' many entries to add or remove.
            Me.m_str = Value
            ' Only the tail of each method list changes. For example, going from 3 layers to 5
            ' keeps entries 0–2 untouched and appends two defaults; going from 3 to 1 drops
            ' entries 1 and 2.
            ImpostaDatiPortatePerStrati()
        End Set
    End Property

    ''' <summary>
    ''' A replacement list is stored as given, with no length check. Callers must supply exactly one
    ''' entry per layer, or indexed access such as QbNomi(i) can go out of range.
    ''' </summary>
    Friend Property MetodiQb() As List(Of GeoPaloInsMetQb)
        Get
            Return Me.m_mqb
        End Get
        Set(ByVal Value As List(Of GeoPaloInsMetQb))
            Me.m_mqb = Value
        End Set
    End Property

    ''' <summary>
    ''' Same contract as MetodiQb: a replacement must match the layer count.
    ''' </summary>
    Friend Property MetodiQs() As List(Of GeoPaloInsMetQs)
        Get
            Return Me.m_mqs
        End Get
        Set(ByVal Value As List(Of GeoPaloInsMetQs))
            Me.m_mqs = Value
        End Set
    End Property

    ''' <summary>
    ''' Same contract as MetodiQb. ConvertiDerivataInXml writes however many entries this list has.
    ''' </summary>
    Friend Property MetodiTr() As List(Of GeoPaloInsMetTr)
        Get
            Return Me.m_mtr
        End Get
        Set(ByVal Value As List(Of GeoPaloInsMetTr))
            Me.m_mtr = Value
        End Set
    End Property

    ''' <summary>
    ''' Default indexed property over the cases, so an instance can be indexed directly. An
    ''' out-of-range i throws from List(Of T).
    ''' </summary>
    Default Friend Property Caso(ByVal i As Integer) As ModPortaPal.ModCaso
        Get
            Return Me.m_cas(i)
        End Get
        Set(ByVal Value As ModPortaPal.ModCaso)
            Me.m_cas(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Direct access to the SPT list. Adding through this list bypasses SptAggiungi and therefore
    ''' the change notification.
    ''' </summary>
    Friend Property ProveSpt() As List(Of GeoProvaSPT)
        Get
            Return Me.m_spt
        End Get
        Set(ByVal Value As List(Of GeoProvaSPT))
            Me.m_spt = Value
        End Set
    End Property

    ''' <summary>
    ''' Direct access to the CPT list, with the same caveat as ProveSpt.
    ''' </summary>
    Friend Property ProveCpt() As List(Of GeoProvaCPT)
        Get
            Return Me.m_cpt
        End Get
        Set(ByVal Value As List(Of GeoProvaCPT))
            Me.m_cpt = Value
        End Set
    End Property

    ''' <summary>
    ''' Template for every public editing property below. The getter forwards to the stored object.
    ''' The setter writes only when the value differs, then flags the document as modified and
    ''' re-runs input checking. Assigning an equal value is therefore a no-op and does not mark the
    ''' data dirty.
    ''' </summary>
    Public Property PalTipologia() As Geo.ModEsecPalo
        Get
            Return Palo.Tipologia
        End Get
        Set(ByVal Value As Geo.ModEsecPalo)
            ' The comparison skips the write when nothing changes. For example, setting Tipologia
            ' to its current value triggers neither notification.
            If Value <> Palo.Tipologia Then
                Palo.Tipologia = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Pile diameter. Out-of-range values are still stored; ControllaDatoInserito and
    ''' EseguiControllo report them rather than refuse them.
    ''' </summary>
    Public Property PalDiametro() As Double
        Get
            Return Palo.Diametro
        End Get
        Set(ByVal Value As Double)
            If Value <> Palo.Diametro Then
                Palo.Diametro = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Length is the one pile value EseguiControllo checks directly: zero or negative is reported
    ''' as an error after the write.
    ''' </summary>
    Public Property PalLunghezza() As Double
        Get
            Return Palo.Lunghezza
        End Get
        Set(ByVal Value As Double)
            If Value <> Palo.Lunghezza Then
                Palo.Lunghezza = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Inclination is stored as given; nothing in this class limits its range.
    ''' </summary>
    Public Property PalInclinazione() As Double
        Get
            Return Palo.Inclinazione
        End Get
        Set(ByVal Value As Double)
            If Value <> Palo.Inclinazione Then
                Palo.Inclinazione = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Comparison uses the G2dPunto inequality operator, so the outcome depends on how that type
    ''' defines &lt;&gt;.
    ''' </summary>
    Public Property PalP0() As G2dPunto
        Get
            Return Palo.P0
        End Get
        Set(ByVal Value As G2dPunto)
            If Value <> Palo.P0 Then
                ' The new point replaces the pile head. Later default test depths come from the
                ' profile top at its x coordinate.
                Palo.P0 = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The pile's unit weight. It feeds Palo.Peso, which CasSolNorPerVerifica subtracts from axial
    ''' loads.
    ''' </summary>
    Public Property PalPesoDiVolume() As Double
        Get
            Return Palo.PesoDiVolume
        End Get
        Set(ByVal Value As Double)
            If Value <> Palo.PesoDiVolume Then
                Palo.PesoDiVolume = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Changing the layer count resizes the profile and then resyncs the method lists before
    ''' notification, so the check sees lists that already match the layers.
    ''' </summary>
    Public Property StrNumero() As Integer
        Get
            Return Me.m_str.StrNumero
        End Get
        Set(ByVal Value As Integer)
            If Me.m_str.StrNumero <> Value Then
                Me.m_str.StrNumero = Value
                ' This must follow the StrNumero assignment: it compares m_str.StrNumero against
                ' each list's Count.
                ImpostaDatiPortatePerStrati()
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Layer top elevation for layer i. Changing it does not touch the method lists, because their
    ''' alignment is by index, not by depth.
    ''' </summary>
    Public Property StrZ0(ByVal i As Integer) As Double
        Get
            Return Me.m_str.StrZ0(i)
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.StrZ0(i) <> Value Then
                Me.m_str.StrZ0(i) = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Layer bottom elevation; same behaviour as StrZ0.
    ''' </summary>
    Public Property StrZ1(ByVal i As Integer) As Double
        Get
            Return Me.m_str.StrZ1(i)
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.StrZ1(i) <> Value Then
                Me.m_str.StrZ1(i) = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Layer name. EseguiControllo reports an empty name as an error, numbering the layer from 1.
    ''' </summary>
    Public Property StrNome(ByVal i As Integer) As String
        Get
            Return Me.m_str.Strato(i).Terra.Nome
        End Get
        Set(ByVal Value As String)
            If Me.m_str.Strato(i).Terra.Nome <> Value Then
                Me.m_str.Strato(i).Terra.Nome = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Soil type of layer i. This changes only the layer; the capacity methods chosen earlier for
    ''' that index stay as they are.
    ''' </summary>
    Public Property StrTipo(ByVal i As Integer) As Geo.TipoTerreno
        Get
            Return Me.m_str.Strato(i).Terra.Tipo
        End Get
        Set(ByVal Value As Geo.TipoTerreno)
            If Me.m_str.Strato(i).Terra.Tipo <> Value Then
                Me.m_str.Strato(i).Terra.Tipo = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Changing the soil class does not re-run the per-category defaults. Those are applied only
    ''' when a method entry is first created by ImpostaDatiPortatePerStrati.
    ''' </summary>
    Public Property StrClasseTerreno(ByVal i As Integer) As GeoClasseTerreno
        Get
            Return Me.m_str.Strato(i).Terra.ClasseTerreno
        End Get
        Set(ByVal Value As GeoClasseTerreno)
            If Me.m_str.Strato(i).Terra.ClasseTerreno <> Value Then
                Me.m_str.Strato(i).Terra.ClasseTerreno = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Rock class, stored on the same Terra object as ClasseTerreno.
    ''' </summary>
    Public Property StrClasseRoccia(ByVal i As Integer) As GeoClasseRoccia
        Get
            Return Me.m_str.Strato(i).Terra.ClasseRoccia
        End Get
        Set(ByVal Value As GeoClasseRoccia)
            If Me.m_str.Strato(i).Terra.ClasseRoccia <> Value Then
                Me.m_str.Strato(i).Terra.ClasseRoccia = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Edits only the first value of the layer's cohesion array (index 0). EseguiControllo accepts
    ''' 0 to 1000000 inclusive.
    ''' </summary>
    Public Property StrCoe(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.Coe(0)
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.Coe(0) <> Value Then
                Me.m_str.Strato(i).Terra.Coe(0) = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Edits index 0 of the friction angle array. The check accepts values from 0 up to but
    ''' excluding 90.
    ''' </summary>
    Public Property StrFi(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.Fi(0)
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.Fi(0) <> Value Then
                Me.m_str.Strato(i).Terra.Fi(0) = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Edits index 0 of the undrained strength array. The check range is 0 to 1000000.
    ''' </summary>
    Public Property StrSu(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.Su(0)
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.Su(0) <> Value Then
                Me.m_str.Strato(i).Terra.Su(0) = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Edits index 0 of the Qu array. EseguiControllo does not range-check this value.
    ''' </summary>
    Public Property StrQu(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.Qu(0)
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.Qu(0) <> Value Then
                Me.m_str.Strato(i).Terra.Qu(0) = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Dry unit weight. The check requires it to be positive and not above the same layer's
    ''' saturated weight.
    ''' </summary>
    Public Property StrGd(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.Gd
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.Gd <> Value Then
                Me.m_str.Strato(i).Terra.Gd = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Saturated unit weight. The check requires 0 &lt; Gt &lt;= 100; it also serves as the upper
    ''' bound for Gd.
    ''' </summary>
    Public Property StrGt(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.Gt
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.Gt <> Value Then
                Me.m_str.Strato(i).Terra.Gt = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Overconsolidation ratio. The check accepts 1 to 100.
    ''' </summary>
    Public Property StrOCR(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Strato(i).Terra.OCR
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Strato(i).Terra.OCR <> Value Then
                Me.m_str.Strato(i).Terra.OCR = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Changing the water table count only resizes the profile's tables; no other list depends on
    ''' it.
    ''' </summary>
    Public Property FalNumero() As Integer
        Get
            Return Me.m_str.FalNumero
        End Get
        Set(ByVal Value As Integer)
            If Me.m_str.FalNumero <> Value Then
                Me.m_str.FalNumero = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only active water tables are range-checked in EseguiControllo; inactive ones are skipped
    ''' entirely.
    ''' </summary>
    Public Property FalAttiva(ByVal i As Integer) As Boolean
        Get
            Return Me.m_str.Falda(i).Attiva
        End Get
        Set(ByVal Value As Boolean)
            If Me.m_str.Falda(i).Attiva <> Value Then
                Me.m_str.Falda(i).Attiva = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Top elevation of water table i, read and written through the profile's FalZ0 indexer.
    ''' </summary>
    Public Property FalZ0(ByVal i As Integer) As Double
        Get
            Return Me.m_str.FalZ0(i)
        End Get
        Set(ByVal value As Double)
            If Me.m_str.FalZ0(i) <> value Then
                Me.m_str.FalZ0(i) = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Bottom elevation of water table i, read and written through the profile's FalZ1 indexer.
    ''' </summary>
    Public Property FalZ1(ByVal i As Integer) As Double
        Get
            Return Me.m_str.FalZ1(i)
        End Get
        Set(ByVal value As Double)
            If Me.m_str.FalZ1(i) <> value Then
                Me.m_str.FalZ1(i) = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unit weight of the water table's fluid. It is checked against 0 to 100 only while the table
    ''' is active.
    ''' </summary>
    Public Property FalGw(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Falda(i).Fluido.Gw
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Falda(i).Fluido.Gw <> Value Then
                Me.m_str.Falda(i).Fluido.Gw = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Flag on water table i that decides whether its zp value is used.
    ''' </summary>
    Public Property FalUsaZp(ByVal i As Integer) As Boolean
        Get
            Return Me.m_str.Falda(i).UsaZp
        End Get
        Set(ByVal Value As Boolean)
            If Me.m_str.Falda(i).UsaZp <> Value Then
                Me.m_str.Falda(i).UsaZp = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The zp value of water table i. It is stored whether or not UsaZp is set.
    ''' </summary>
    Public Property FalZp(ByVal i As Integer) As Double
        Get
            Return Me.m_str.Falda(i).zp
        End Get
        Set(ByVal Value As Double)
            If Me.m_str.Falda(i).zp <> Value Then
                Me.m_str.Falda(i).zp = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The case count is read from the list, and setting it resizes the list.
    ''' </summary>
    Public Property CasNumero() As Integer
        Get
            Return Me.m_cas.Count
        End Get
        Set(ByVal Value As Integer)
            If Me.m_cas.Count <> Value Then
                ' Shrinking removes from the end. For example, Count 4 set to 2 calls
                ' RemoveRange(2, 2), which drops cases 2 and 3. A negative value makes RemoveRange
                ' throw ArgumentOutOfRangeException.
                If Me.m_cas.Count > Value Then
                    Me.m_cas.RemoveRange(Value, Me.m_cas.Count - Value)
                Else
                    ' Growing appends default cases one at a time until Count equals Value. For
                    ' example, 1 to 3 appends two new ModCaso.
                    Do While Me.m_cas.Count <> Value
                        Me.m_cas.Add(New ModPortaPal.ModCaso)
                    Loop
                End If
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Case properties below take the case index i first; the coefficient properties add a second
    ''' index (ic for test pairs, tp for pile execution type).
    ''' </summary>
    Public Property CasNome(ByVal i As Integer) As String
        Get
            Return Me.m_cas(i).Nome
        End Get
        Set(ByVal value As String)
            If value <> Me.m_cas(i).Nome Then
                Me.m_cas(i).Nome = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Turns the action factors of case i on or off. DatiImpostaOpzioni copies this flag into the
    ''' calculation options.
    ''' </summary>
    Public Property CasUsaFsAzi(ByVal i As Integer) As Boolean
        Get
            Return Me.m_cas(i).UsaFsAzioni
        End Get
        Set(ByVal value As Boolean)
            If value <> Me.m_cas(i).UsaFsAzioni Then
                Me.m_cas(i).UsaFsAzioni = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Factor applied to the G1 action in the favourable case. CasSolNorPerVerifica multiplies the
    ''' pile weight by it.
    ''' </summary>
    Public Property CasFsAziGammaG1Fav(ByVal i As Integer) As Double
        Get
            Return Me.m_cas(i).FsAzioni.GammaG1Fav
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsAzioni.GammaG1Fav Then
                Me.m_cas(i).FsAzioni.GammaG1Fav = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unfavourable G1 factor. CasSolNorPerVerifica uses it when subtracting the favourable weight
    ''' would not leave a positive load.
    ''' </summary>
    Public Property CasFsAziGammaG1Sfa(ByVal i As Integer) As Double
        Get
            Return Me.m_cas(i).FsAzioni.GammaG1Sfa
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsAzioni.GammaG1Sfa Then
                Me.m_cas(i).FsAzioni.GammaG1Sfa = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Favourable factor for G2 actions. The presets set it to 0, 0.8 or 1 depending on the rule
    ''' set and the seismic flag.
    ''' </summary>
    Public Property CasFsAziGammaG2Fav(ByVal i As Integer) As Double
        Get
            Return Me.m_cas(i).FsAzioni.GammaG2Fav
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsAzioni.GammaG2Fav Then
                Me.m_cas(i).FsAzioni.GammaG2Fav = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unfavourable factor for G2 actions.
    ''' </summary>
    Public Property CasFsAziGammaG2Sfa(ByVal i As Integer) As Double
        Get
            Return Me.m_cas(i).FsAzioni.GammaG2Sfa
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsAzioni.GammaG2Sfa Then
                Me.m_cas(i).FsAzioni.GammaG2Sfa = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Favourable factor for variable actions Qi. The non-seismic presets set it to 0.
    ''' </summary>
    Public Property CasFsAziGammaQiFav(ByVal i As Integer) As Double
        Get
            Return Me.m_cas(i).FsAzioni.GammaQiFav
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsAzioni.GammaQiFav Then
                Me.m_cas(i).FsAzioni.GammaQiFav = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unfavourable factor for variable actions Qi.
    ''' </summary>
    Public Property CasFsAziGammaQiSfa(ByVal i As Integer) As Double
        Get
            Return Me.m_cas(i).FsAzioni.GammaQiSfa
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsAzioni.GammaQiSfa Then
                Me.m_cas(i).FsAzioni.GammaQiSfa = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Every preset leaves this flag False, even those that fill the soil factors from a table.
    ''' </summary>
    Public Property CasUsaFsTer(ByVal i As Integer) As Boolean
        Get
            Return Me.m_cas(i).UsaFsTerreno
        End Get
        Set(ByVal value As Boolean)
            If value <> Me.m_cas(i).UsaFsTerreno Then
                Me.m_cas(i).UsaFsTerreno = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Soil partial factor on friction for case i.
    ''' </summary>
    Public Property CasFsTerGammaFi(ByVal i As Integer) As Double
        Get
            Return Me.m_cas(i).FsTerreno.GammaFi
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsTerreno.GammaFi Then
                Me.m_cas(i).FsTerreno.GammaFi = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Soil partial factor on cohesion for case i.
    ''' </summary>
    Public Property CasFsTerGammaCoe(ByVal i As Integer) As Double
        Get
            Return Me.m_cas(i).FsTerreno.GammaCoe
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsTerreno.GammaCoe Then
                Me.m_cas(i).FsTerreno.GammaCoe = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Soil partial factor on undrained strength for case i.
    ''' </summary>
    Public Property CasFsTerGammaSu(ByVal i As Integer) As Double
        Get
            Return Me.m_cas(i).FsTerreno.GammaSu
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsTerreno.GammaSu Then
                Me.m_cas(i).FsTerreno.GammaSu = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Soil partial factor on Qu for case i.
    ''' </summary>
    Public Property CasFsTerGammaQu(ByVal i As Integer) As Double
        Get
            Return Me.m_cas(i).FsTerreno.GammaQu
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsTerreno.GammaQu Then
                Me.m_cas(i).FsTerreno.GammaQu = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Soil partial factor on unit weight for case i.
    ''' </summary>
    Public Property CasFsTerGammaGt(ByVal i As Integer) As Double
        Get
            Return Me.m_cas(i).FsTerreno.GammaGt
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsTerreno.GammaGt Then
                Me.m_cas(i).FsTerreno.GammaGt = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Number of (N, CsiMed, CsiMin) pairs in the test-correlation table of case i. The per-pair
    ''' properties below index into this table with ic.
    ''' </summary>
    Public Property CasFsProNumeroCoppie(ByVal i As Integer) As Integer
        Get
            Return Me.m_cas(i).FsProve.NumeroCoppie
        End Get
        Set(ByVal value As Integer)
            If value <> Me.m_cas(i).FsProve.NumeroCoppie Then
                Me.m_cas(i).FsProve.NumeroCoppie = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Turns the test-correlation factors of case i on or off.
    ''' </summary>
    Public Property CasUsaFsPro(ByVal i As Integer) As Boolean
        Get
            Return Me.m_cas(i).UsaFsProve
        End Get
        Set(ByVal value As Boolean)
            If value <> Me.m_cas(i).UsaFsProve Then
                Me.m_cas(i).UsaFsProve = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Number of tests for pair ic of case i, as an Integer. ic must be below NumeroCoppie.
    ''' </summary>
    Public Property CasFsProN(ByVal i As Integer, ByVal ic As Integer) As Integer
        Get
            Return Me.m_cas(i).FsProve.N(ic)
        End Get
        Set(ByVal value As Integer)
            If value <> Me.m_cas(i).FsProve.N(ic) Then
                Me.m_cas(i).FsProve.N(ic) = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The minimum-value correlation factor of pair ic. The NTC presets fill it from the table's
    ''' Csi4 column.
    ''' </summary>
    Public Property CasFsProCsiMin(ByVal i As Integer, ByVal ic As Integer) As Double
        Get
            Return Me.m_cas(i).FsProve.CsiMin(ic)
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsProve.CsiMin(ic) Then
                Me.m_cas(i).FsProve.CsiMin(ic) = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The mean-value correlation factor of pair ic. The NTC presets fill it from the table's Csi3
    ''' column.
    ''' </summary>
    Public Property CasFsProCsiMed(ByVal i As Integer, ByVal ic As Integer) As Double
        Get
            Return Me.m_cas(i).FsProve.CsiMed(ic)
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsProve.CsiMed(ic) Then
                Me.m_cas(i).FsProve.CsiMed(ic) = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Turns the pile resistance factors of case i on or off.
    ''' </summary>
    Public Property CasUsaFsPal(ByVal i As Integer) As Boolean
        Get
            Return Me.m_cas(i).UsaFsPalo
        End Get
        Set(ByVal value As Boolean)
            If value <> Me.m_cas(i).UsaFsPalo Then
                Me.m_cas(i).UsaFsPalo = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Base resistance factor, stored separately for each pile execution type tp. A case therefore
    ''' holds values for all types, and the pile's own Tipologia selects among them.
    ''' </summary>
    Public Property CasFsPalGammaB(ByVal i As Integer, ByVal tp As Geo.ModEsecPalo) As Double
        Get
            Return Me.m_cas(i).FsPalo.GammaB(tp)
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsPalo.GammaB(tp) Then
                Me.m_cas(i).FsPalo.GammaB(tp) = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Shaft resistance factor for execution type tp.
    ''' </summary>
    Public Property CasFsPalGammaS(ByVal i As Integer, ByVal tp As Geo.ModEsecPalo) As Double
        Get
            Return Me.m_cas(i).FsPalo.GammaS(tp)
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsPalo.GammaS(tp) Then
                Me.m_cas(i).FsPalo.GammaS(tp) = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' GammaSt factor for execution type tp.
    ''' </summary>
    Public Property CasFsPalGammaSt(ByVal i As Integer, ByVal tp As Geo.ModEsecPalo) As Double
        Get
            Return Me.m_cas(i).FsPalo.GammaSt(tp)
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsPalo.GammaSt(tp) Then
                Me.m_cas(i).FsPalo.GammaSt(tp) = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' GammaT factor for execution type tp.
    ''' </summary>
    Public Property CasFsPalGammaT(ByVal i As Integer, ByVal tp As Geo.ModEsecPalo) As Double
        Get
            Return Me.m_cas(i).FsPalo.GammaT(tp)
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsPalo.GammaT(tp) Then
                Me.m_cas(i).FsPalo.GammaT(tp) = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Tension resistance factor for execution type tp. The NTC presets fill it from the table's
    ''' GammaT entry.
    ''' </summary>
    Public Property CasFsPalGammaTr(ByVal i As Integer, ByVal tp As Geo.ModEsecPalo) As Double
        Get
            Return Me.m_cas(i).FsPalo.GammaTr(tp)
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(i).FsPalo.GammaTr(tp) Then
                Me.m_cas(i).FsPalo.GammaTr(tp) = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Here the first index ic is the case and, in the load properties below, i is the load within
    ''' that case. This is the reverse of the naming used in the factor-pair properties above.
    ''' </summary>
    Public Property CasSolNumero(ByVal ic As Integer) As Integer
        Get
            Return Me.m_cas(ic).SolNumero
        End Get
        Set(ByVal value As Integer)
            If value <> Me.m_cas(ic).SolNumero Then
                Me.m_cas(ic).SolNumero = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Name of load i in case ic.
    ''' </summary>
    Public Property CasSolNome(ByVal ic As Integer, ByVal i As Integer) As String
        Get
            Return Me.m_cas(ic).SolNome(i)
        End Get
        Set(ByVal value As String)
            If value <> Me.m_cas(ic).SolNome(i) Then
                Me.m_cas(ic).SolNome(i) = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Axial load i of case ic as stored. The value used in checks is corrected by
    ''' CasSolNorPerVerifica.
    ''' </summary>
    Public Property CasSolNor(ByVal ic As Integer, ByVal i As Integer) As Double
        Get
            Return Me.m_cas(ic).SolNor(i)
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(ic).SolNor(i) Then
                Me.m_cas(ic).SolNor(i) = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' When True, CasSolNorPerVerifica subtracts the factored pile weight from each load of this
    ''' case. Every preset sets it to True.
    ''' </summary>
    Public Property CasAggiungiPesoProprio(ByVal ic As Integer) As Boolean
        Get
            Return Me.m_cas(ic).AggiungiPesoProprio
        End Get
        Set(ByVal value As Boolean)
            If value <> Me.m_cas(ic).AggiungiPesoProprio Then
                Me.m_cas(ic).AggiungiPesoProprio = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Settlement limit for case ic. StrCopiaDatiCtl overwrites it for every case with the value
    ''' from the profile control.
    ''' </summary>
    Public Property CasSolCedimentoMax(ByVal ic As Integer) As Double
        Get
            Return Me.m_cas(ic).SolCedimentoMax
        End Get
        Set(ByVal value As Double)
            If value <> Me.m_cas(ic).SolCedimentoMax Then
                Me.m_cas(ic).SolCedimentoMax = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Check type of case ic. CasNumeroTipoVerifica tests it as a bit combination.
    ''' </summary>
    Public Property CasTipoVerifica(ByVal ic As Integer) As ModPortaPal.ModTipoVerifica
        Get
            Return Me.m_cas(ic).TipoVerifica
        End Get
        Set(ByVal value As ModPortaPal.ModTipoVerifica)
            If value <> Me.m_cas(ic).TipoVerifica Then
                Me.m_cas(ic).TipoVerifica = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Name of SPT test i.
    ''' </summary>
    Public Property SptNome(ByVal i As Integer) As String
        Get
            Return Me.m_spt(i).Nome
        End Get
        Set(ByVal value As String)
            If value <> Me.m_spt(i).Nome Then
                Me.m_spt(i).Nome = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same resize pattern as CasNumero: shrinking trims from the end and growing appends default
    ''' GeoProvaSPT objects.
    ''' </summary>
    Public Property SptNumero() As Integer
        Get
            Return Me.m_spt.Count
        End Get
        Set(ByVal Value As Integer)
            If Me.m_spt.Count <> Value Then
                If Me.m_spt.Count > Value Then
                    Me.m_spt.RemoveRange(Value, Me.m_spt.Count - Value)
                Else
                    Do While Me.m_spt.Count <> Value
                        Me.m_spt.Add(New GeoProvaSPT)
                    Loop
                End If
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Number of readings in SPT test ipr. Readings are indexed by ida in SptZ and SptN.
    ''' </summary>
    Public Property SptNumeroDati(ByVal ipr As Integer) As Integer
        Get
            Return Me.m_spt(ipr).NumeroSondaggi
        End Get
        Set(ByVal Value As Integer)
            If Me.m_spt(ipr).NumeroSondaggi <> Value Then
                Me.m_spt(ipr).NumeroSondaggi = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Elevation of reading ida in SPT test ipr.
    ''' </summary>
    Public Property SptZ(ByVal ipr As Integer, ByVal ida As Integer) As Double
        Get
            Return Me.m_spt(ipr).Z(ida)
        End Get
        Set(ByVal value As Double)
            If Me.m_spt(ipr).Z(ida) <> value Then
                Me.m_spt(ipr).Z(ida) = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter returns the value computed by Geo.NInd, not a stored field, and the setter's
    ''' comparison uses that same value.
    ''' </summary>
    Public Property SptN(ByVal ipr As Integer, ByVal ida As Integer) As Double
        Get
            Return Geo.NInd(Me.m_spt(ipr), ida)
        End Get
        Set(ByVal value As Double)
            If Geo.NInd(Me.m_spt(ipr), ida) <> value Then
                ' The entered value is spread over the three blow counts: N1 becomes 0 and N2 and
                ' N3 take the two halves. For example, 10 gives N1 = 0, N2 = 5, N3 = 5. Any
                ' earlier N1 is discarded.
                Me.m_spt(ipr).N1(ida) = 0
                Me.m_spt(ipr).N2(ida) = value / 2
                Me.m_spt(ipr).N3(ida) = value - value / 2
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Name of CPT test i.
    ''' </summary>
    Public Property CptNome(ByVal i As Integer) As String
        Get
            Return Me.m_cpt(i).Nome
        End Get
        Set(ByVal value As String)
            If value <> Me.m_cpt(i).Nome Then
                Me.m_cpt(i).Nome = value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same resize pattern as SptNumero, appending default GeoProvaCPT objects.
    ''' </summary>
    Public Property CptNumero() As Integer
        Get
            Return Me.m_cpt.Count
        End Get
        Set(ByVal Value As Integer)
            If Me.m_cpt.Count <> Value Then
                If Me.m_cpt.Count > Value Then
                    Me.m_cpt.RemoveRange(Value, Me.m_cpt.Count - Value)
                Else
                    Do While Me.m_cpt.Count <> Value
                        Me.m_cpt.Add(New GeoProvaCPT)
                    Loop
                End If
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Number of readings in CPT test ipr.
    ''' </summary>
    Public Property CptNumeroDati(ByVal ipr As Integer) As Integer
        Get
            Return Me.m_cpt(ipr).NumeroSondaggi
        End Get
        Set(ByVal Value As Integer)
            If Me.m_cpt(ipr).NumeroSondaggi <> Value Then
                Me.m_cpt(ipr).NumeroSondaggi = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Elevation of reading ida in CPT test ipr.
    ''' </summary>
    Public Property CptZ(ByVal ipr As Integer, ByVal ida As Integer) As Double
        Get
            Return Me.m_cpt(ipr).Z(ida)
        End Get
        Set(ByVal Value As Double)
            If Me.m_cpt(ipr).Z(ida) <> Value Then
                Me.m_cpt(ipr).Z(ida) = Value
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Like SptN, the getter goes through Geo.QcInd, and the setter compares against that derived
    ''' value.
    ''' </summary>
    Public Property CptQc(ByVal ipr As Integer, ByVal ida As Integer) As Double
        Get
            Return Geo.QcInd(Me.m_cpt(ipr), ida)
        End Get
        Set(ByVal Value As Double)
            If Geo.QcInd(Me.m_cpt(ipr), ida) <> Value Then
                ' Writing qc through this property also zeroes Fs, U1, U2 and U3 at the same
                ' reading, so friction and pore pressure data for that depth are lost.
                Me.m_cpt(ipr).Qc(ida) = Value
                Me.m_cpt(ipr).Fs(ida) = 0
                Me.m_cpt(ipr).U1(ida) = 0
                Me.m_cpt(ipr).U2(ida) = 0
                Me.m_cpt(ipr).U3(ida) = 0
                SegnalaModifica()
                ControllaDatoInserito()
            End If
        End Set
    End Property

    '******************************
    '*****       METODI       *****
    '******************************

    Public Sub StrAggiungi()
        ' Appends a layer (300 is passed through to the profile). Each method list then gains one
        ' entry so the index alignment holds.
        Me.m_str.StrAggiungi(300)
        ' The new layer copies the settings of the current last layer through Clone, rather than
        ' the per-category defaults of ImpostaDatiPortatePerStrati. Only an empty list falls back
        ' to a plain new object.
        If Me.m_mqb.Count > 0 Then
            Me.m_mqb.Add(Me.m_mqb(Me.m_mqb.Count - 1).Clone)
        Else
            Me.m_mqb.Add(New GeoPaloInsMetQb)
        End If
        If Me.m_mqs.Count > 0 Then
            Me.m_mqs.Add(Me.m_mqs(Me.m_mqs.Count - 1).Clone)
        Else
            Me.m_mqs.Add(New GeoPaloInsMetQs)
        End If
        If Me.m_mtr.Count > 0 Then
            Me.m_mtr.Add(Me.m_mtr(Me.m_mtr.Count - 1).Clone)
        Else
            Me.m_mtr.Add(New GeoPaloInsMetTr)
        End If
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' With no layers there is no entry at i to copy, so the call falls back to StrAggiungi and
    ''' returns.
    ''' </summary>
    Public Sub StrInserisci(ByVal i As Integer)
        If Me.m_str.StrNumero <= 0 Then StrAggiungi() : Exit Sub
        ' Inserts a profile layer at i. Each method list then inserts a clone of its own entry i
        ' at the same position, so the new layer and the one pushed to i+1 start with the same
        ' settings.
        Me.m_str.StrInserisci(i)
        Me.m_mqb.Insert(i, Me.m_mqb(i).Clone)
        Me.m_mqs.Insert(i, Me.m_mqs(i).Clone)
        Me.m_mtr.Insert(i, Me.m_mtr(i).Clone)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Removes layer i together with method entry i in each list, keeping the alignment.
    ''' </summary>
    Public Sub StrElimina(ByVal i As Integer)
        If Me.m_str.StrNumero <= 1 Then
            ' The method lists are cleared together with the layers so that they stay aligned.
            Me.m_str.StrSvuota()
            Me.m_mqb.Clear()
            Me.m_mqs.Clear()
            Me.m_mtr.Clear()
            SegnalaModifica()
            Exit Sub
        End If
        ' Reached only with two or more layers. Removing the profile layer first and then the same
        ' index from each list keeps every later entry paired with its layer.
        Me.m_str.StrElimina(i)
        Me.m_mqb.RemoveAt(i)
        Me.m_mqs.RemoveAt(i)
        Me.m_mtr.RemoveAt(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Empties the profile and all three method lists together, leaving zero layers and zero
    ''' entries.
    ''' </summary>
    Public Sub StrSvuota()
        Me.m_str.StrSvuota()
        Me.m_mqb.Clear()
        Me.m_mqs.Clear()
        Me.m_mtr.Clear()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Water table edits touch only the profile, because nothing else in this class is indexed by
    ''' water table.
    ''' </summary>
    Public Sub FalAggiungi()
        Me.m_str.FalAggiungi(300)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Inserts a water table at i in the profile.
    ''' </summary>
    Public Sub FalInserisci(ByVal i As Integer)
        Me.m_str.FalInserisci(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Removes water table i from the profile.
    ''' </summary>
    Public Sub FalElimina(ByVal i As Integer)
        Me.m_str.FalElimina(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Removes every water table from the profile.
    ''' </summary>
    Public Sub FalSvuota()
        Me.m_str.FalSvuota()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Loads the profile from an editing control. It also copies the control's CedimTotSleLun into
    ''' every case's settlement limit, replacing per-case values.
    ''' </summary>
    Public Sub StrCopiaDatiCtl(ByVal cst As CtlStratigrafia)
        Me.m_str.CopiaDatiDaCtl(cst)
        For ic As Integer = 0 To Me.m_cas.Count - 1
            Me.m_cas(ic).SolCedimentoMax = cst.CedimTotSleLun
        Next ic
        ' The control may carry a different layer count, so the method lists are resynced after
        ' the copy. Only their tails are added or trimmed.
        ImpostaDatiPortatePerStrati()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Overload without arguments: builds a new control and fills it from the current profile, the
    ''' reverse of the Sub above.
    ''' </summary>
    Public Function StrCopiaDatiCtl() As CtlStratigrafia
        Dim cst As New CtlStratigrafia
        Me.m_str.CopiaDatiInCtl(cst)
        Return cst
    End Function
    ''' <summary>
    ''' Appends one new SPT test for each control in cps. Existing tests are kept, so a caller that
    ''' wants a replacement must call SptSvuota first.
    ''' </summary>
    Public Sub SptCopiaDatiCtl(ByVal cps As IEnumerable(Of CtlProvaSpt))
        Dim spt As GeoProvaSPT
        For Each cps_spt As CtlProvaSpt In cps
            spt = New GeoProvaSPT
            spt.CopiaDatiDaCtl(cps_spt)
            Me.m_spt.Add(spt)
        Next cps_spt
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Returns one new control per SPT test, in list order. With no tests, Dim cps(-1) yields an
    ''' empty array, not Nothing.
    ''' </summary>
    Public Function SptCopiaDatiCtl() As CtlProvaSpt()
        Dim cps(Me.m_spt.Count - 1) As CtlProvaSpt
        For i As Integer = 0 To Me.m_spt.Count - 1
            cps(i) = New CtlProvaSpt
            Me.m_spt(i).CopiaDatiInCtl(cps(i))
        Next i
        Return cps
    End Function
    ''' <summary>
    ''' CPT counterpart of SptCopiaDatiCtl: it appends and does not replace.
    ''' </summary>
    Public Sub CptCopiaDatiCtl(ByVal cpc As IEnumerable(Of CtlProvaCpt))
        Dim cpt As GeoProvaCPT
        For Each cpc_cpt As CtlProvaCpt In cpc
            cpt = New GeoProvaCPT
            cpt.CopiaDatiDaCtl(cpc_cpt)
            Me.m_cpt.Add(cpt)
        Next cpc_cpt
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Like the SPT version, an empty test list yields a zero-length array.
    ''' </summary>
    Public Function CptCopiaDatiCtl() As CtlProvaCpt()
        Dim cpc(Me.m_cpt.Count - 1) As CtlProvaCpt
        For i As Integer = 0 To Me.m_cpt.Count - 1
            cpc(i) = New CtlProvaCpt
            Me.m_cpt(i).CopiaDatiInCtl(cpc(i))
        Next i
        Return cpc
    End Function
    ''' <summary>
    ''' Builds the pile data object for a calculation from the current pile and profile, then adds
    ''' every SPT and CPT test in list order.
    ''' </summary>
    Public Function DatiPaloCopia() As GeoDatiPalo
        Dim gdp As New GeoDatiPalo(Me.m_pal, Me.m_str)
        For i As Integer = 0 To Me.m_spt.Count - 1
            gdp.ProvaSPTAggiungi(Me.m_spt(i))
        Next i
        For i As Integer = 0 To Me.m_cpt.Count - 1
            gdp.ProvaCPTAggiungi(Me.m_cpt(i))
        Next i
        Return gdp
    End Function
    ''' <summary>
    ''' Transfers the four factor groups of case icas, each with its on/off flag, into the
    ''' calculation options ocal. The action, soil, pile and test factors are all assigned from the
    ''' same case.
    ''' </summary>
    Public Sub DatiImpostaOpzioni(ByVal icas As Integer, ByVal ocal As GeoPalo.OpzCalcolo)
        ocal.UsaFsPalo = Me.m_cas(icas).UsaFsPalo
        ocal.FsPalo = Me.m_cas(icas).FsPalo
        ocal.UsaFsProve = Me.m_cas(icas).UsaFsProve
        ocal.FsProve = Me.m_cas(icas).FsProve
        ocal.UsaFsTerreno = Me.m_cas(icas).UsaFsTerreno
        ocal.FsTerreno = Me.m_cas(icas).FsTerreno
        ocal.UsaFsAzioni = Me.m_cas(icas).UsaFsAzioni
        ocal.FsAzioni = Me.m_cas(icas).FsAzioni
    End Sub
    ''' <summary>
    ''' Returns the result of Clone rather than the stored entry for layer i.
    ''' </summary>
    Public Function QbCopiaDati(ByVal i As Integer) As GeoPaloInsMetQb
        Return Me.m_mqb(i).Clone
    End Function
    ''' <summary>
    ''' Stores a clone of mqb at layer i. Object.Equals guards the write, so passing data equal to
    ''' what is stored leaves the modified flag untouched.
    ''' </summary>
    Public Sub QbCopiaDati(ByVal i As Integer, ByVal mqb As GeoPaloInsMetQb)
        If Not Object.Equals(Me.m_mqb(i), mqb) Then
            Me.m_mqb(i) = mqb.Clone
            SegnalaModifica()
            ControllaDatoInserito()
        End If
    End Sub
    ''' <summary>
    ''' Shaft counterpart of QbCopiaDati, also returning a Clone result.
    ''' </summary>
    Public Function QsCopiaDati(ByVal i As Integer) As GeoPaloInsMetQs
        Return Me.m_mqs(i).Clone
    End Function
    ''' <summary>
    ''' Same guarded, cloning write as QbCopiaDati, for the shaft method of layer i.
    ''' </summary>
    Public Sub QsCopiaDati(ByVal i As Integer, ByVal mqs As GeoPaloInsMetQs)
        If Not Object.Equals(Me.m_mqs(i), mqs) Then
            Me.m_mqs(i) = mqs.Clone
            SegnalaModifica()
            ControllaDatoInserito()
        End If
    End Sub
    ''' <summary>
    ''' Tension counterpart of QbCopiaDati.
    ''' </summary>
    Public Function TrCopiaDati(ByVal i As Integer) As GeoPaloInsMetTr
        Return Me.m_mtr(i).Clone
    End Function
    ''' <summary>
    ''' Same guarded, cloning write, for the tension method of layer i.
    ''' </summary>
    Public Sub TrCopiaDati(ByVal i As Integer, ByVal mtr As GeoPaloInsMetTr)
        If Not Object.Equals(Me.m_mtr(i), mtr) Then
            Me.m_mtr(i) = mtr.Clone
            SegnalaModifica()
            ControllaDatoInserito()
        End If
    End Sub
    ''' <summary>
    ''' Display text of the active base methods for layer ist, taken from the entry's
    ''' NomiMetodiAttivi.
    ''' </summary>
    Public Function QbNomi(ByVal ist As Integer) As String
        Return Me.m_mqb(ist).NomiMetodiAttivi
    End Function
    ''' <summary>
    ''' Display text of the active shaft methods for layer ist.
    ''' </summary>
    Public Function QsNomi(ByVal ist As Integer) As String
        Return Me.m_mqs(ist).NomiMetodiAttivi
    End Function
    ''' <summary>
    ''' Display text of the active tension methods for layer ist.
    ''' </summary>
    Public Function TrNomi(ByVal ist As Integer) As String
        Return Me.m_mtr(ist).NomiMetodiAttivi
    End Function
    ''' <summary>
    ''' Appends one default case.
    ''' </summary>
    Public Sub CasAggiungi()
        Me.m_cas.Add(New ModPortaPal.ModCaso)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Appends a clone of case i at the end of the list, not next to i.
    ''' </summary>
    Public Sub CasDuplica(ByVal i As Integer)
        Me.m_cas.Add(Me.m_cas(i).Clone)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    Public Sub CasElimina(ByVal i As Integer)
        ' Keeps at least one case: with a single case the call returns without removing or
        ' notifying.
        If Me.m_cas.Count <= 1 Then Exit Sub
        Me.m_cas.RemoveAt(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Replaces the list with a new one holding one default case. Any reference obtained earlier
    ''' through the old list no longer reflects the stored cases.
    ''' </summary>
    Public Sub CasSvuota()
        Me.m_cas = New List(Of ModPortaPal.ModCaso)
        Me.m_cas.Add(New ModPortaPal.ModCaso)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' With eli True all cases are removed first, so the result is exactly one DM88 case; otherwise
    ''' the preset case is appended after the existing ones.
    ''' </summary>
    Public Sub CasAggiungiDM88(ByVal eli As Boolean)
        If eli Then Me.m_cas.Clear()
        Me.m_cas.Add(New ModPortaPal.ModCaso)
        ' Count - 1 is the index of the case just added, which the preset then fills.
        ImpostaDM88(Me.m_cas.Count - 1)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Adds two cases, combination 1 then combination 2, each filled right after its Add so Count -
    ''' 1 points at it.
    ''' </summary>
    Public Sub CasAggiungiNTC08Approccio1(ByVal eli As Boolean, ByVal sism As Boolean)
        If eli Then Me.m_cas.Clear()
        Me.m_cas.Add(New ModPortaPal.ModCaso)
        ImpostaNTC08Approccio1Comb1(Me.m_cas.Count - 1, sism)
        Me.m_cas.Add(New ModPortaPal.ModCaso)
        ImpostaNTC08Approccio1Comb2(Me.m_cas.Count - 1, sism)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Adds one case for approach 2; sism chooses the seismic action factors.
    ''' </summary>
    Public Sub CasAggiungiNTC08Approccio2(ByVal eli As Boolean, ByVal sism As Boolean)
        If eli Then Me.m_cas.Clear()
        Me.m_cas.Add(New ModPortaPal.ModCaso)
        ImpostaNTC08Approccio2(Me.m_cas.Count - 1, sism)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Adds one settlement case with all factors 1.
    ''' </summary>
    Public Sub CasAggiungiNTC08QuasiPermanente(ByVal eli As Boolean)
        If eli Then Me.m_cas.Clear()
        Me.m_cas.Add(New ModPortaPal.ModCaso)
        ImpostaNTC08QuasiPermanente(Me.m_cas.Count - 1)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Adds one NTC 18 approach 2 case, named SLV when sism is True and SLU otherwise.
    ''' </summary>
    Public Sub CasAggiungiNTC18Approccio2(ByVal eli As Boolean, ByVal sism As Boolean)
        If eli Then Me.m_cas.Clear()
        Me.m_cas.Add(New ModPortaPal.ModCaso)
        ImpostaNTC18Approccio2(Me.m_cas.Count - 1, sism)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Adds one NTC 18 serviceability case; sism decides between a capacity check and a settlement
    ''' check.
    ''' </summary>
    Public Sub CasAggiungiNTC18Sle(ByVal eli As Boolean, ByVal sism As Boolean)
        If eli Then Me.m_cas.Clear()
        Me.m_cas.Add(New ModPortaPal.ModCaso)
        ImpostaNTC18Sle(Me.m_cas.Count - 1, sism)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Overwrites the existing case icas with the DM88 preset. The case's loads are not touched by
    ''' the preset.
    ''' </summary>
    Public Sub CasImpostaDM88(ByVal icas As Integer)
        ImpostaDM88(icas)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Overwrites case icas with the combination 1 preset.
    ''' </summary>
    Public Sub CasImpostaNTC08Approccio1Comb1(ByVal icas As Integer, ByVal sism As Boolean)
        ImpostaNTC08Approccio1Comb1(icas, sism)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Overwrites case icas with the combination 2 preset.
    ''' </summary>
    Public Sub CasImpostaNTC08Approccio1Comb2(ByVal icas As Integer, ByVal sism As Boolean)
        ImpostaNTC08Approccio1Comb2(icas, sism)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Overwrites case icas with the NTC 08 approach 2 preset.
    ''' </summary>
    Public Sub CasImpostaNTC08Approccio2(ByVal icas As Integer, ByVal sism As Boolean)
        ImpostaNTC08Approccio2(icas, sism)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Overwrites case icas with the NTC 08 quasi-permanent preset.
    ''' </summary>
    Public Sub CasImpostaNTC08QuasiPermanente(ByVal icas As Integer)
        ImpostaNTC08QuasiPermanente(icas)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Overwrites case icas with the NTC 18 approach 2 preset.
    ''' </summary>
    Public Sub CasImpostaNTC18Approccio2(ByVal icas As Integer, ByVal sism As Boolean)
        ImpostaNTC18Approccio2(icas, sism)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Overwrites case icas with the NTC 18 serviceability preset.
    ''' </summary>
    Public Sub CasImpostaNTC18Sle(ByVal icas As Integer, ByVal sism As Boolean)
        ImpostaNTC18Sle(icas, sism)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Sets the same check type on every case, replacing any combination a case held before.
    ''' </summary>
    Public Sub CasTipoVerificaTutti(ByVal tv As ModPortaPal.ModTipoVerifica)
        For i As Integer = 0 To Me.m_cas.Count - 1
            Me.m_cas(i).TipoVerifica = tv
        Next
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    Public Function CasNumeroTipoVerifica(ByVal tv As ModPortaPal.ModTipoVerifica) As Integer
        Dim n As Integer = 0
        ' Nessuna is matched by equality. Every other value is matched as flags: a case counts
        ' when it holds all the bits of tv, so a case marked both Portata and Cedimento is counted
        ' for either one. The flag test would count every case if tv had no bits set, which is why
        ' Nessuna takes its own branch.
        If tv = ModPortaPal.ModTipoVerifica.Nessuna Then
            For i As Integer = 0 To Me.m_cas.Count - 1
                If Me.m_cas(i).TipoVerifica = tv Then n += 1
            Next
        Else
            For i As Integer = 0 To Me.m_cas.Count - 1
                If (Me.m_cas(i).TipoVerifica And tv) = tv Then n += 1
            Next
        End If
        Return n
    End Function
    ''' <summary>
    ''' Sums the load counts over all cases. For example, cases with 2, 0 and 3 loads give 5.
    ''' </summary>
    Public Function CasSolNumeroTotale() As Integer
        Dim n As Integer = 0
        For i As Integer = 0 To Me.m_cas.Count - 1
            n += Me.m_cas(i).SolNumero
        Next
        Return n
    End Function
    ''' <summary>
    ''' Adds a factor pair to the test table of case i.
    ''' </summary>
    Public Sub CasFsProAggiungi(ByVal i As Integer)
        Me.m_cas(i).FsProve.AggiungiCoppia()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Removes factor pair ic from the test table of case i.
    ''' </summary>
    Public Sub CasFsProElimina(ByVal i As Integer, ByVal ic As Integer)
        Me.m_cas(i).FsProve.EliminaCoppia(ic)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Clears the test factor table of case i.
    ''' </summary>
    Public Sub CasFsProSvuota(ByVal i As Integer)
        Me.m_cas(i).FsProve.Svuota()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Adds a load to case ic using ModCaso's own defaults.
    ''' </summary>
    Public Sub CasSolAggiungi(ByVal ic As Integer)
        Me.m_cas(ic).SolAggiungi()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Adds a load to case ic with the given name and axial value.
    ''' </summary>
    Public Sub CasSolAggiungi(ByVal ic As Integer, ByVal ns As String, ByVal nor As Double)
        Me.m_cas(ic).SolAggiungi(ns, nor)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Removes load i from case ic.
    ''' </summary>
    Public Sub CasSolElimina(ByVal ic As Integer, ByVal i As Integer)
        Me.m_cas(ic).SolElimina(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Removes every load from case ic.
    ''' </summary>
    Public Sub CasSolSvuota(ByVal ic As Integer)
        Me.m_cas(ic).SolSvuota()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Appends an empty SPT test.
    ''' </summary>
    Public Sub SptAggiungi()
        Me.m_spt.Add(New GeoProvaSPT)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Removes SPT test i; the tests after it shift down one index.
    ''' </summary>
    Public Sub SptElimina(ByVal i As Integer)
        Me.m_spt.RemoveAt(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Removes every SPT test.
    ''' </summary>
    Public Sub SptSvuota()
        Me.m_spt.Clear()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    Public Sub SptAggiungiDato(ByVal ipr As Integer)
        ' A new reading goes 100 below the lowest elevation recorded so far. For example, readings
        ' at -100 and -200 give a new one at -300. The 0, 10, 10 values are passed as the
        ' reading's initial counts.
        If Me.m_spt(ipr).NumeroSondaggi > 0 Then
            Me.m_spt(ipr).AggiungiSondaggio(Geo.ZMin(Me.m_spt(ipr)) - 100, 0, 10, 10)
        Else
            ' The first reading starts at the profile's top elevation at the pile head's x
            ' coordinate.
            Me.m_spt(ipr).AggiungiSondaggio(Me.m_str.ZMax(Me.m_pal.P0.x), 0, 10, 10)
        End If
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Removes reading ida from SPT test ipr.
    ''' </summary>
    Public Sub SptEliminaDato(ByVal ipr As Integer, ByVal ida As Integer)
        Me.m_spt(ipr).EliminaSondaggio(ida)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Removes every reading of SPT test ipr.
    ''' </summary>
    Public Sub SptSvuotaDati(ByVal ipr As Integer)
        Me.m_spt(ipr).Svuota()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Appends an empty CPT test.
    ''' </summary>
    Public Sub CptAggiungi()
        Me.m_cpt.Add(New GeoProvaCPT)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Removes CPT test i.
    ''' </summary>
    Public Sub CptElimina(ByVal i As Integer)
        Me.m_cpt.RemoveAt(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Removes every CPT test.
    ''' </summary>
    Public Sub CptSvuota()
        Me.m_cpt.Clear()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    Public Sub CptAggiungiDato(ByVal ipr As Integer)
        ' CPT readings step down by 50 instead of 100. For example, a lowest reading at -150 gives
        ' the next at -200. The new reading gets 10 for its first value and zeros for the rest.
        If Me.m_cpt(ipr).NumeroSondaggi > 0 Then
            Me.m_cpt(ipr).AggiungiSondaggio(Geo.ZMin(Me.m_cpt(ipr)) - 50, 10, 0, 0, 0, 0)
        Else
            ' As with SPT, the first reading sits at the profile top at the pile's x.
            Me.m_cpt(ipr).AggiungiSondaggio(Me.m_str.ZMax(Me.m_pal.P0.x), 10, 0, 0, 0, 0)
        End If
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Removes reading ida from CPT test ipr.
    ''' </summary>
    Public Sub CptEliminaDato(ByVal ipr As Integer, ByVal ida As Integer)
        Me.m_cpt(ipr).EliminaSondaggio(ida)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Removes every reading of CPT test ipr.
    ''' </summary>
    Public Sub CptSvuotaDati(ByVal ipr As Integer)
        Me.m_cpt(ipr).Svuota()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub
    ''' <summary>
    ''' Element name used in XML. For example, prefix "ns" gives "ns:ModPortaPalDati", while Nothing
    ''' or "" gives the bare name that the reader expects.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "ModPortaPalDati"
        Else
            Return ns_prefix & ":" & "ModPortaPalDati"
        End If
    End Function

    ''' <summary>
    ''' Returns load i of case ic reduced by the factored pile weight. It first tries the favourable
    ''' factor and switches to the unfavourable one when the result is not positive.
    ''' </summary>
    Friend Function CasSolNorPerVerifica(ByVal ic As Integer, ByVal i As Integer) As Double
        Dim csn As Double = 0
        Dim csnf As Double = 0
        ' Without self weight both reductions stay 0, so the stored load is returned unchanged.
        If Me.CasAggiungiPesoProprio(ic) Then
            Dim pp As Double = Me.Palo.Peso
            csn = pp * Me.CasFsAziGammaG1Fav(ic)
            csnf = pp * Me.CasFsAziGammaG1Sfa(ic)
        End If
        ' Example with weight 10, Fav 1 and Sfa 1.3: a load of 100 gives 100 - 10 = 90, which is
        ' positive, so 90 is returned. A load of 5 gives 5 - 10 = -5, which is not positive, so 5
        ' - 13 = -8 is returned instead.
        If Me.CasSolNor(ic, i) - csn > 0 Then
            Return Me.CasSolNor(ic, i) - csn
        Else
            Return Me.CasSolNor(ic, i) - csnf
        End If
    End Function

    '******************************
    '*****       PRIVATI      *****
    '******************************

    '{ambiente pali}
    Private Sub ImpostaDM88(ByVal icas As Integer)
        ' The DM88 preset disables action and soil factors, setting them to 1, and enables the
        ' pile factors. The same constant goes to every execution type, for base, shaft, GammaSt
        ' and tension; GammaT alone takes the test-based constant.
        Me.m_cas(icas).Nome = "D.M.LL.PP. 11/03/88"
        Me.m_cas(icas).AggiungiPesoProprio = True
        Me.m_cas(icas).TipoVerifica = ModPortaPal.ModTipoVerifica.Portata
        Me.m_cas(icas).UsaFsAzioni = False
        Me.m_cas(icas).FsAzioni.GammaG1Fav = 1
        Me.m_cas(icas).FsAzioni.GammaG1Sfa = 1
        Me.m_cas(icas).FsAzioni.GammaG2Fav = 1
        Me.m_cas(icas).FsAzioni.GammaG2Sfa = 1
        Me.m_cas(icas).FsAzioni.GammaQiFav = 1
        Me.m_cas(icas).FsAzioni.GammaQiSfa = 1
        Me.m_cas(icas).UsaFsTerreno = False
        Me.m_cas(icas).FsTerreno.GammaCoe = 1
        Me.m_cas(icas).FsTerreno.GammaFi = 1
        Me.m_cas(icas).FsTerreno.GammaSu = 1
        Me.m_cas(icas).FsTerreno.GammaQu = 1
        Me.m_cas(icas).FsTerreno.GammaGt = 1
        Me.m_cas(icas).UsaFsPalo = True
        ' Each execution type gets the same value here, so the pile's Tipologia has no effect on
        ' the factors in this preset.
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Infisso) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Trivellato) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.ElicaContinua) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Micropalo) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Avvitato) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Infisso) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Trivellato) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.ElicaContinua) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Micropalo) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Avvitato) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Infisso) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.ElicaContinua) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Micropalo) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Avvitato) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Infisso) = NorDM11mar88.C_5_3_FSProve
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato) = NorDM11mar88.C_5_3_FSProve
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.ElicaContinua) = NorDM11mar88.C_5_3_FSProve
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Micropalo) = NorDM11mar88.C_5_3_FSProve
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Avvitato) = NorDM11mar88.C_5_3_FSProve
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Infisso) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Trivellato) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.ElicaContinua) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Micropalo) = NorDM11mar88.C_5_3_FSQamm
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Avvitato) = NorDM11mar88.C_5_3_FSQamm
        ' Test correlation is off, and the table is reduced to one neutral pair so it still holds
        ' valid data.
        Me.m_cas(icas).UsaFsProve = False
        Me.m_cas(icas).FsProve.NumeroCoppie = 1
        Me.m_cas(icas).FsProve.N(0) = 1
        Me.m_cas(icas).FsProve.CsiMed(0) = 1
        Me.m_cas(icas).FsProve.CsiMin(0) = 1
    End Sub
    ''' <summary>
    ''' Combination 1 preset: capacity check, action factors on, soil factors filled from column M1
    ''' but switched off, and pile resistances from column R1.
    ''' </summary>
    Private Sub ImpostaNTC08Approccio1Comb1(ByVal icas As Integer, ByVal sism As Boolean)
        Me.m_cas(icas).Nome = "NTC 08, SLU Appr. 1, Comb. 1"
        Me.m_cas(icas).AggiungiPesoProprio = True
        Me.m_cas(icas).TipoVerifica = ModPortaPal.ModTipoVerifica.Portata
        Me.m_cas(icas).UsaFsAzioni = True
        ' The seismic branch sets every action factor to 1. Otherwise the unfavourable factors are
        ' 1.3 for G1 and 1.5 for G2 and Qi, and the favourable G2 and Qi factors are 0.
        If sism Then
            Me.m_cas(icas).FsAzioni.GammaG1Fav = 1
            Me.m_cas(icas).FsAzioni.GammaG1Sfa = 1
            Me.m_cas(icas).FsAzioni.GammaG2Fav = 1
            Me.m_cas(icas).FsAzioni.GammaG2Sfa = 1
            Me.m_cas(icas).FsAzioni.GammaQiFav = 1
            Me.m_cas(icas).FsAzioni.GammaQiSfa = 1
        Else
            Me.m_cas(icas).FsAzioni.GammaG1Fav = 1
            Me.m_cas(icas).FsAzioni.GammaG1Sfa = 1.3
            Me.m_cas(icas).FsAzioni.GammaG2Fav = 0
            Me.m_cas(icas).FsAzioni.GammaG2Sfa = 1.5
            Me.m_cas(icas).FsAzioni.GammaQiFav = 0
            Me.m_cas(icas).FsAzioni.GammaQiSfa = 1.5
        End If
        Me.m_cas(icas).UsaFsTerreno = False
        ' The M1 soil factors are stored even though UsaFsTerreno is False, so they are already in
        ' place if the flag is later turned on.
        Me.m_cas(icas).FsTerreno.GammaCoe = NorNTC14gen08.TabCap6p2pII.GammaCoe(NorNTC14gen08.ColonnaMateriale.M1)
        Me.m_cas(icas).FsTerreno.GammaFi = NorNTC14gen08.TabCap6p2pII.GammaFi(NorNTC14gen08.ColonnaMateriale.M1)
        Me.m_cas(icas).FsTerreno.GammaSu = NorNTC14gen08.TabCap6p2pII.GammaSu(NorNTC14gen08.ColonnaMateriale.M1)
        Me.m_cas(icas).FsTerreno.GammaQu = NorNTC14gen08.TabCap6p2pII.GammaQu(NorNTC14gen08.ColonnaMateriale.M1)
        Me.m_cas(icas).FsTerreno.GammaGt = NorNTC14gen08.TabCap6p2pII.GammaGt(NorNTC14gen08.ColonnaMateriale.M1)
        Me.m_cas(icas).UsaFsPalo = True
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaBInf(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaBTri(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaBEli(NorNTC14gen08.ColonnaResistenza.R1)
        ' Micropalo copies the Trivellato value just set, so the Trivellato line must stay above
        ' it. The same ordering holds for every Micropalo line in these presets.
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Trivellato)
        ' Screwed piles take the driven-pile values for base, shaft and GammaSt.
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pII.GammaBInf(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaSInf(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaSTri(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaSEli(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Trivellato)
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pII.GammaSInf(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaStInf(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaStTri(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaStEli(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato)
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pII.GammaStInf(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaTInf(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaTTri(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaTEli(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato)
        ' In this preset only, GammaT for screwed piles copies the bored-pile value instead of the
        ' driven-pile one used by the other presets.
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Avvitato) = Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato)
        ' Tension factors use a separate table, with one value shared by all execution types.
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Trivellato)
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R1)
        Me.m_cas(icas).UsaFsProve = True
        ' The pair table is sized from the rule table before the loop fills it, so N, CsiMed and
        ' CsiMin have room for every index up to NumeroCoppie - 1.
        Me.m_cas(icas).FsProve.NumeroCoppie = NorNTC14gen08.TabCap6p4pIV.NumeroCoppie
        For i As Integer = 0 To NorNTC14gen08.TabCap6p4pIV.NumeroCoppie - 1
            Me.m_cas(icas).FsProve.N(i) = NorNTC14gen08.TabCap6p4pIV.N(i)
            Me.m_cas(icas).FsProve.CsiMed(i) = NorNTC14gen08.TabCap6p4pIV.Csi3(i)
            Me.m_cas(icas).FsProve.CsiMin(i) = NorNTC14gen08.TabCap6p4pIV.Csi4(i)
        Next i
    End Sub
    ''' <summary>
    ''' Combination 2 preset: lower action factors and a resistance column chosen by the seismic
    ''' flag.
    ''' </summary>
    Private Sub ImpostaNTC08Approccio1Comb2(ByVal icas As Integer, ByVal sism As Boolean)
        Me.m_cas(icas).Nome = "NTC 08, SLU Appr. 1, Comb. 2"
        Me.m_cas(icas).AggiungiPesoProprio = True
        Me.m_cas(icas).TipoVerifica = ModPortaPal.ModTipoVerifica.Portata
        Me.m_cas(icas).UsaFsAzioni = True
        If sism Then
            Me.m_cas(icas).FsAzioni.GammaG1Fav = 1
            Me.m_cas(icas).FsAzioni.GammaG1Sfa = 1
            Me.m_cas(icas).FsAzioni.GammaG2Fav = 1
            Me.m_cas(icas).FsAzioni.GammaG2Sfa = 1
            Me.m_cas(icas).FsAzioni.GammaQiFav = 1
            Me.m_cas(icas).FsAzioni.GammaQiSfa = 1
        Else
            ' Non-seismic combination 2 leaves G1 at 1 on both sides and uses 1.3 as the
            ' unfavourable factor for G2 and Qi.
            Me.m_cas(icas).FsAzioni.GammaG1Fav = 1
            Me.m_cas(icas).FsAzioni.GammaG1Sfa = 1
            Me.m_cas(icas).FsAzioni.GammaG2Fav = 0
            Me.m_cas(icas).FsAzioni.GammaG2Sfa = 1.3
            Me.m_cas(icas).FsAzioni.GammaQiFav = 0
            Me.m_cas(icas).FsAzioni.GammaQiSfa = 1.3
        End If
        Me.m_cas(icas).UsaFsTerreno = False
        Me.m_cas(icas).FsTerreno.GammaCoe = NorNTC14gen08.TabCap6p2pII.GammaCoe(NorNTC14gen08.ColonnaMateriale.M1)
        Me.m_cas(icas).FsTerreno.GammaFi = NorNTC14gen08.TabCap6p2pII.GammaFi(NorNTC14gen08.ColonnaMateriale.M1)
        Me.m_cas(icas).FsTerreno.GammaSu = NorNTC14gen08.TabCap6p2pII.GammaSu(NorNTC14gen08.ColonnaMateriale.M1)
        Me.m_cas(icas).FsTerreno.GammaQu = NorNTC14gen08.TabCap6p2pII.GammaQu(NorNTC14gen08.ColonnaMateriale.M1)
        Me.m_cas(icas).FsTerreno.GammaGt = NorNTC14gen08.TabCap6p2pII.GammaGt(NorNTC14gen08.ColonnaMateriale.M1)
        Me.m_cas(icas).UsaFsPalo = True
        ' Seismic cases take resistance column R3 and non-seismic ones take R2. The two branches
        ' are otherwise line-for-line the same.
        If sism Then
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaBInf(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaBTri(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaBEli(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Trivellato)
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pII.GammaBInf(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaSInf(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaSTri(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaSEli(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Trivellato)
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pII.GammaSInf(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaStInf(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaStTri(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaStEli(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato)
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pII.GammaStInf(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaTInf(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaTTri(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaTEli(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato)
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pII.GammaTInf(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Trivellato)
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R3)
        Else
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaBInf(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaBTri(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaBEli(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Trivellato)
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pII.GammaBInf(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaSInf(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaSTri(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaSEli(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Trivellato)
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pII.GammaSInf(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaStInf(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaStTri(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaStEli(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato)
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pII.GammaStInf(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaTInf(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaTTri(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaTEli(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato)
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pII.GammaTInf(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R2)
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Trivellato)
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R2)
        End If
        ' Test correlation pairs are copied from the same table as in combination 1, whatever the
        ' seismic flag.
        Me.m_cas(icas).UsaFsProve = True
        Me.m_cas(icas).FsProve.NumeroCoppie = NorNTC14gen08.TabCap6p4pIV.NumeroCoppie
        For i As Integer = 0 To NorNTC14gen08.TabCap6p4pIV.NumeroCoppie - 1
            Me.m_cas(icas).FsProve.N(i) = NorNTC14gen08.TabCap6p4pIV.N(i)
            Me.m_cas(icas).FsProve.CsiMed(i) = NorNTC14gen08.TabCap6p4pIV.Csi3(i)
            Me.m_cas(icas).FsProve.CsiMin(i) = NorNTC14gen08.TabCap6p4pIV.Csi4(i)
        Next i
    End Sub
    ''' <summary>
    ''' Approach 2 preset: same action factors as combination 1, with resistance column R3.
    ''' </summary>
    Private Sub ImpostaNTC08Approccio2(ByVal icas As Integer, ByVal sism As Boolean)
        Me.m_cas(icas).Nome = "NTC 08, SLU Appr. 2"
        Me.m_cas(icas).AggiungiPesoProprio = True
        Me.m_cas(icas).TipoVerifica = ModPortaPal.ModTipoVerifica.Portata
        Me.m_cas(icas).UsaFsAzioni = True
        If sism Then
            Me.m_cas(icas).FsAzioni.GammaG1Fav = 1
            Me.m_cas(icas).FsAzioni.GammaG1Sfa = 1
            Me.m_cas(icas).FsAzioni.GammaG2Fav = 1
            Me.m_cas(icas).FsAzioni.GammaG2Sfa = 1
            Me.m_cas(icas).FsAzioni.GammaQiFav = 1
            Me.m_cas(icas).FsAzioni.GammaQiSfa = 1
        Else
            Me.m_cas(icas).FsAzioni.GammaG1Fav = 1
            Me.m_cas(icas).FsAzioni.GammaG1Sfa = 1.3
            Me.m_cas(icas).FsAzioni.GammaG2Fav = 0
            Me.m_cas(icas).FsAzioni.GammaG2Sfa = 1.5
            Me.m_cas(icas).FsAzioni.GammaQiFav = 0
            Me.m_cas(icas).FsAzioni.GammaQiSfa = 1.5
        End If
        Me.m_cas(icas).UsaFsTerreno = False
        Me.m_cas(icas).FsTerreno.GammaCoe = NorNTC14gen08.TabCap6p2pII.GammaCoe(NorNTC14gen08.ColonnaMateriale.M1)
        Me.m_cas(icas).FsTerreno.GammaFi = NorNTC14gen08.TabCap6p2pII.GammaFi(NorNTC14gen08.ColonnaMateriale.M1)
        Me.m_cas(icas).FsTerreno.GammaSu = NorNTC14gen08.TabCap6p2pII.GammaSu(NorNTC14gen08.ColonnaMateriale.M1)
        Me.m_cas(icas).FsTerreno.GammaQu = NorNTC14gen08.TabCap6p2pII.GammaQu(NorNTC14gen08.ColonnaMateriale.M1)
        Me.m_cas(icas).FsTerreno.GammaGt = NorNTC14gen08.TabCap6p2pII.GammaGt(NorNTC14gen08.ColonnaMateriale.M1)
        Me.m_cas(icas).UsaFsPalo = True
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaBInf(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaBTri(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaBEli(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Trivellato)
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pII.GammaBInf(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaSInf(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaSTri(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaSEli(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Trivellato)
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pII.GammaSInf(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaStInf(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaStTri(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaStEli(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato)
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pII.GammaStInf(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pII.GammaTInf(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pII.GammaTTri(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pII.GammaTEli(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato)
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pII.GammaTInf(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Infisso) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Trivellato) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.ElicaContinua) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Trivellato)
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Avvitato) = NorNTC14gen08.TabCap6p4pVI.GammaT(NorNTC14gen08.ColonnaResistenza.R3)
        Me.m_cas(icas).UsaFsProve = True
        Me.m_cas(icas).FsProve.NumeroCoppie = NorNTC14gen08.TabCap6p4pIV.NumeroCoppie
        For i As Integer = 0 To NorNTC14gen08.TabCap6p4pIV.NumeroCoppie - 1
            Me.m_cas(icas).FsProve.N(i) = NorNTC14gen08.TabCap6p4pIV.N(i)
            Me.m_cas(icas).FsProve.CsiMed(i) = NorNTC14gen08.TabCap6p4pIV.Csi3(i)
            Me.m_cas(icas).FsProve.CsiMin(i) = NorNTC14gen08.TabCap6p4pIV.Csi4(i)
        Next i
    End Sub
    ''' <summary>
    ''' Quasi-permanent preset: settlement check, all four factor groups off and every coefficient
    ''' set to 1. The check therefore uses unfactored values.
    ''' </summary>
    Private Sub ImpostaNTC08QuasiPermanente(ByVal icas As Integer)
        Me.m_cas(icas).Nome = "NTC 08, SLE Quasi Permanente"
        Me.m_cas(icas).AggiungiPesoProprio = True
        Me.m_cas(icas).TipoVerifica = ModPortaPal.ModTipoVerifica.Cedimento
        Me.m_cas(icas).UsaFsAzioni = False
        Me.m_cas(icas).FsAzioni.GammaG1Fav = 1
        Me.m_cas(icas).FsAzioni.GammaG1Sfa = 1
        Me.m_cas(icas).FsAzioni.GammaG2Fav = 1
        Me.m_cas(icas).FsAzioni.GammaG2Sfa = 1
        Me.m_cas(icas).FsAzioni.GammaQiFav = 1
        Me.m_cas(icas).FsAzioni.GammaQiSfa = 1
        Me.m_cas(icas).UsaFsTerreno = False
        Me.m_cas(icas).FsTerreno.GammaCoe = 1
        Me.m_cas(icas).FsTerreno.GammaFi = 1
        Me.m_cas(icas).FsTerreno.GammaSu = 1
        Me.m_cas(icas).FsTerreno.GammaQu = 1
        Me.m_cas(icas).FsTerreno.GammaGt = 1
        Me.m_cas(icas).UsaFsPalo = False
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Infisso) = 1
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Trivellato) = 1
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.ElicaContinua) = 1
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Micropalo) = 1
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Avvitato) = 1
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Infisso) = 1
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Trivellato) = 1
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.ElicaContinua) = 1
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Micropalo) = 1
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Avvitato) = 1
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Infisso) = 1
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato) = 1
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.ElicaContinua) = 1
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Micropalo) = 1
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Avvitato) = 1
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Infisso) = 1
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato) = 1
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.ElicaContinua) = 1
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Micropalo) = 1
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Avvitato) = 1
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Infisso) = 1
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Trivellato) = 1
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.ElicaContinua) = 1
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Micropalo) = 1
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Avvitato) = 1
        Me.m_cas(icas).UsaFsProve = False
        Me.m_cas(icas).FsProve.NumeroCoppie = 1
        Me.m_cas(icas).FsProve.N(0) = 1
        Me.m_cas(icas).FsProve.CsiMed(0) = 1
        Me.m_cas(icas).FsProve.CsiMin(0) = 1
    End Sub
    ''' <summary>
    ''' NTC 18 approach 2 preset. The seismic flag changes the name, the action factors and the soil
    ''' factors.
    ''' </summary>
    Private Sub ImpostaNTC18Approccio2(ByVal icas As Integer, ByVal sism As Boolean)
        If sism Then
            Me.m_cas(icas).Nome = "NTC 18, SLV Appr. 2"
        Else
            Me.m_cas(icas).Nome = "NTC 18, SLU Appr. 2"
        End If
        Me.m_cas(icas).AggiungiPesoProprio = True
        Me.m_cas(icas).TipoVerifica = ModPortaPal.ModTipoVerifica.Portata
        Me.m_cas(icas).UsaFsAzioni = True
        If sism Then
            Me.m_cas(icas).FsAzioni.GammaG1Fav = 1
            Me.m_cas(icas).FsAzioni.GammaG1Sfa = 1
            Me.m_cas(icas).FsAzioni.GammaG2Fav = 1
            Me.m_cas(icas).FsAzioni.GammaG2Sfa = 1
            Me.m_cas(icas).FsAzioni.GammaQiFav = 1
            Me.m_cas(icas).FsAzioni.GammaQiSfa = 1
        Else
            ' Unlike the NTC 08 presets, the favourable G2 factor here is 0.8 instead of 0.
            Me.m_cas(icas).FsAzioni.GammaG1Fav = 1
            Me.m_cas(icas).FsAzioni.GammaG1Sfa = 1.3
            Me.m_cas(icas).FsAzioni.GammaG2Fav = 0.8
            Me.m_cas(icas).FsAzioni.GammaG2Sfa = 1.5
            Me.m_cas(icas).FsAzioni.GammaQiFav = 0
            Me.m_cas(icas).FsAzioni.GammaQiSfa = 1.5
        End If
        Me.m_cas(icas).UsaFsTerreno = False
        ' Seismic cases use soil factors of 1; non-seismic ones take column M1 of the NTC 18
        ' table. UsaFsTerreno stays False either way.
        If sism Then
            Me.m_cas(icas).FsTerreno.GammaCoe = 1
            Me.m_cas(icas).FsTerreno.GammaFi = 1
            Me.m_cas(icas).FsTerreno.GammaSu = 1
            Me.m_cas(icas).FsTerreno.GammaQu = 1
            Me.m_cas(icas).FsTerreno.GammaGt = 1
        Else
            Me.m_cas(icas).FsTerreno.GammaCoe = NorNTC17gen18.TabCap6p2pII.GammaCoe(NorNTC17gen18.ColonnaMateriale.M1)
            Me.m_cas(icas).FsTerreno.GammaFi = NorNTC17gen18.TabCap6p2pII.GammaFi(NorNTC17gen18.ColonnaMateriale.M1)
            Me.m_cas(icas).FsTerreno.GammaSu = NorNTC17gen18.TabCap6p2pII.GammaSu(NorNTC17gen18.ColonnaMateriale.M1)
            Me.m_cas(icas).FsTerreno.GammaQu = NorNTC17gen18.TabCap6p2pII.GammaQu(NorNTC17gen18.ColonnaMateriale.M1)
            Me.m_cas(icas).FsTerreno.GammaGt = NorNTC17gen18.TabCap6p2pII.GammaGt(NorNTC17gen18.ColonnaMateriale.M1)
        End If

        ' Resistance factors are taken from column R3 of the NTC 18 tables, whatever the seismic
        ' flag.
        Me.m_cas(icas).UsaFsPalo = True
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Infisso) = NorNTC17gen18.TabCap6p4pII.GammaBInf(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Trivellato) = NorNTC17gen18.TabCap6p4pII.GammaBTri(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.ElicaContinua) = NorNTC17gen18.TabCap6p4pII.GammaBEli(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Trivellato)
        Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Avvitato) = NorNTC17gen18.TabCap6p4pII.GammaBInf(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Infisso) = NorNTC17gen18.TabCap6p4pII.GammaSInf(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Trivellato) = NorNTC17gen18.TabCap6p4pII.GammaSTri(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.ElicaContinua) = NorNTC17gen18.TabCap6p4pII.GammaSEli(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Trivellato)
        Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Avvitato) = NorNTC17gen18.TabCap6p4pII.GammaSInf(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Infisso) = NorNTC17gen18.TabCap6p4pII.GammaStInf(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato) = NorNTC17gen18.TabCap6p4pII.GammaStTri(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.ElicaContinua) = NorNTC17gen18.TabCap6p4pII.GammaStEli(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato)
        Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Avvitato) = NorNTC17gen18.TabCap6p4pII.GammaStInf(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Infisso) = NorNTC17gen18.TabCap6p4pII.GammaTInf(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato) = NorNTC17gen18.TabCap6p4pII.GammaTTri(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.ElicaContinua) = NorNTC17gen18.TabCap6p4pII.GammaTEli(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato)
        Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Avvitato) = NorNTC17gen18.TabCap6p4pII.GammaTInf(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Infisso) = NorNTC17gen18.TabCap6p4pVI.GammaT(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Trivellato) = NorNTC17gen18.TabCap6p4pVI.GammaT(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.ElicaContinua) = NorNTC17gen18.TabCap6p4pVI.GammaT(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Trivellato)
        Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Avvitato) = NorNTC17gen18.TabCap6p4pVI.GammaT(NorNTC17gen18.ColonnaResistenza.R3)
        Me.m_cas(icas).UsaFsProve = True
        ' The pair count and values come from the NTC 18 table, not the NTC 08 one.
        Me.m_cas(icas).FsProve.NumeroCoppie = NorNTC17gen18.TabCap6p4pIV.NumeroCoppie
        For i As Integer = 0 To NorNTC17gen18.TabCap6p4pIV.NumeroCoppie - 1
            Me.m_cas(icas).FsProve.N(i) = NorNTC17gen18.TabCap6p4pIV.N(i)
            Me.m_cas(icas).FsProve.CsiMed(i) = NorNTC17gen18.TabCap6p4pIV.Csi3(i)
            Me.m_cas(icas).FsProve.CsiMin(i) = NorNTC17gen18.TabCap6p4pIV.Csi4(i)
        Next i
    End Sub
    ''' <summary>
    ''' NTC 18 serviceability preset. With sism it becomes a capacity check using R3 pile factors;
    ''' without it, a settlement check with all factors 1.
    ''' </summary>
    Private Sub ImpostaNTC18Sle(ByVal icas As Integer, ByVal sism As Boolean)
        If sism Then
            Me.m_cas(icas).Nome = "NTC 18, SLD"
        Else
            Me.m_cas(icas).Nome = "NTC 18, SLE Quasi Permanente"
        End If
        Me.m_cas(icas).AggiungiPesoProprio = True
        ' The seismic variant is a capacity check (Portata) despite being a serviceability name.
        If sism Then
            Me.m_cas(icas).TipoVerifica = ModPortaPal.ModTipoVerifica.Portata
        Else
            Me.m_cas(icas).TipoVerifica = ModPortaPal.ModTipoVerifica.Cedimento
        End If
        Me.m_cas(icas).UsaFsAzioni = False
        Me.m_cas(icas).FsAzioni.GammaG1Fav = 1
        Me.m_cas(icas).FsAzioni.GammaG1Sfa = 1
        Me.m_cas(icas).FsAzioni.GammaG2Fav = 1
        Me.m_cas(icas).FsAzioni.GammaG2Sfa = 1
        Me.m_cas(icas).FsAzioni.GammaQiFav = 1
        Me.m_cas(icas).FsAzioni.GammaQiSfa = 1
        Me.m_cas(icas).UsaFsTerreno = False
        Me.m_cas(icas).FsTerreno.GammaCoe = 1
        Me.m_cas(icas).FsTerreno.GammaFi = 1
        Me.m_cas(icas).FsTerreno.GammaSu = 1
        Me.m_cas(icas).FsTerreno.GammaQu = 1
        Me.m_cas(icas).FsTerreno.GammaGt = 1
        ' Pile factors are switched on only in the seismic variant. Action and soil factors stay
        ' off and at 1 in both.
        If sism Then
            Me.m_cas(icas).UsaFsPalo = True
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Infisso) = NorNTC17gen18.TabCap6p4pII.GammaBInf(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Trivellato) = NorNTC17gen18.TabCap6p4pII.GammaBTri(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.ElicaContinua) = NorNTC17gen18.TabCap6p4pII.GammaBEli(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Trivellato)
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Avvitato) = NorNTC17gen18.TabCap6p4pII.GammaBInf(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Infisso) = NorNTC17gen18.TabCap6p4pII.GammaSInf(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Trivellato) = NorNTC17gen18.TabCap6p4pII.GammaSTri(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.ElicaContinua) = NorNTC17gen18.TabCap6p4pII.GammaSEli(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Trivellato)
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Avvitato) = NorNTC17gen18.TabCap6p4pII.GammaSInf(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Infisso) = NorNTC17gen18.TabCap6p4pII.GammaStInf(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato) = NorNTC17gen18.TabCap6p4pII.GammaStTri(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.ElicaContinua) = NorNTC17gen18.TabCap6p4pII.GammaStEli(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato)
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Avvitato) = NorNTC17gen18.TabCap6p4pII.GammaStInf(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Infisso) = NorNTC17gen18.TabCap6p4pII.GammaTInf(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato) = NorNTC17gen18.TabCap6p4pII.GammaTTri(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.ElicaContinua) = NorNTC17gen18.TabCap6p4pII.GammaTEli(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato)
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Avvitato) = NorNTC17gen18.TabCap6p4pII.GammaTInf(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Infisso) = NorNTC17gen18.TabCap6p4pVI.GammaT(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Trivellato) = NorNTC17gen18.TabCap6p4pVI.GammaT(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.ElicaContinua) = NorNTC17gen18.TabCap6p4pVI.GammaT(NorNTC17gen18.ColonnaResistenza.R3)
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Micropalo) = Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Trivellato)
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Avvitato) = NorNTC17gen18.TabCap6p4pVI.GammaT(NorNTC17gen18.ColonnaResistenza.R3)
        Else
            Me.m_cas(icas).UsaFsPalo = False
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Infisso) = 1
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Trivellato) = 1
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.ElicaContinua) = 1
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Micropalo) = 1
            Me.m_cas(icas).FsPalo.GammaB(Geo.ModEsecPalo.Avvitato) = 1
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Infisso) = 1
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Trivellato) = 1
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.ElicaContinua) = 1
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Micropalo) = 1
            Me.m_cas(icas).FsPalo.GammaS(Geo.ModEsecPalo.Avvitato) = 1
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Infisso) = 1
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Trivellato) = 1
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.ElicaContinua) = 1
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Micropalo) = 1
            Me.m_cas(icas).FsPalo.GammaSt(Geo.ModEsecPalo.Avvitato) = 1
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Infisso) = 1
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Trivellato) = 1
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.ElicaContinua) = 1
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Micropalo) = 1
            Me.m_cas(icas).FsPalo.GammaT(Geo.ModEsecPalo.Avvitato) = 1
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Infisso) = 1
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Trivellato) = 1
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.ElicaContinua) = 1
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Micropalo) = 1
            Me.m_cas(icas).FsPalo.GammaTr(Geo.ModEsecPalo.Avvitato) = 1
        End If
        ' Test correlation is off in both variants, with the single neutral pair.
        Me.m_cas(icas).UsaFsProve = False
        Me.m_cas(icas).FsProve.NumeroCoppie = 1
        Me.m_cas(icas).FsProve.N(0) = 1
        Me.m_cas(icas).FsProve.CsiMed(0) = 1
        Me.m_cas(icas).FsProve.CsiMin(0) = 1
    End Sub

    '{privati}

    '{ambiente pali}
    Private Sub ImpostaDatiPortatePerStrati()
        ' Brings each method list to exactly StrNumero entries, working only at the tail. Existing
        ' entries at kept indexes are never reset.
        If Me.m_str.StrNumero > Me.m_mqb.Count Then
            Do While Me.m_str.StrNumero > Me.m_mqb.Count
                Me.m_mqb.Add(New GeoPaloInsMetQb)
                ' Read after the Add, so Count - 1 is the index of the new entry and the layer
                ' with that index supplies the soil category. No base method is switched on for
                ' either category.
                Select Case Me.m_str.Strato(Me.m_mqb.Count - 1).Terra.ClasseTerreno.Categoria
                    Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
                        ' Not in the core's method list (no such method to compute): Me.m_mqb(Me.m_mqb.Count - 1).Attiva(Geo.MCalPaloQb.Nordlund) = True
                        ' Not in the core's method list (no such method to compute): Me.m_mqb(Me.m_mqb.Count - 1).MetVesicDati.MetFi = GeoPaloMetQbVesic.MetodoFi.Audibert
                        ' Not in the core's method list (no such method to compute): Me.m_mqb(Me.m_mqb.Count - 1).MetVesicDati.MetZcSuD = GeoPaloMetQbVesic.MetodoZcSuD.Cband
                    Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
                        ' Not in the core's method list (no such method to compute): Me.m_mqb(Me.m_mqb.Count - 1).Attiva(Geo.MCalPaloQb.MenardLCPC) = True
                End Select
            Loop
        ElseIf Me.m_str.StrNumero < Me.m_mqb.Count Then
            ' Extra entries are removed from the end. For example, 4 entries with 2 layers leaves
            ' entries 0 and 1.
            Do While Me.m_str.StrNumero < Me.m_mqb.Count
                Me.m_mqb.RemoveAt(Me.m_mqb.Count - 1)
            Loop
        End If
        If Me.m_str.StrNumero > Me.m_mqs.Count Then
            Do While Me.m_str.StrNumero > Me.m_mqs.Count
                Me.m_mqs.Add(New GeoPaloInsMetQs)
                Select Case Me.m_str.Strato(Me.m_mqs.Count - 1).Terra.ClasseTerreno.Categoria
                    Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
                        ' New shaft entries for fine-grained layers activate the Kulhavy method
                        ' and set both of its ratios to 0.5. Coarse-grained layers, and those of
                        ' any other category, get a plain default entry.
                        Me.m_mqs(Me.m_mqs.Count - 1).Attiva(Geo.MCalPaloQs.Kulhavy, True)
                        ' Not in the core's method list (no such method to compute): Me.m_mqs(Me.m_mqs.Count - 1).Attiva(Geo.MCalPaloQs.BassetteBalon) = True
                        Me.m_mqs(Me.m_mqs.Count - 1).MetKulhavyDati.KSuK0 = 0.5
                        Me.m_mqs(Me.m_mqs.Count - 1).MetKulhavyDati.DeltaSuFi = 0.5
                    Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
                        ' Not in the core's method list (no such method to compute): Me.m_mqs(Me.m_mqs.Count - 1).Attiva(Geo.MCalPaloQs.BurlandCestari) = True
                        ' Not in the core's method list (no such method to compute): Me.m_mqs(Me.m_mqs.Count - 1).Attiva(Geo.MCalPaloQs.Flaate) = True
                        ' Not in the core's method list (no such method to compute): Me.m_mqs(Me.m_mqs.Count - 1).MetBetaDati.MetBeta = GeoPaloMetQsBeta.MetodoBeta.Ave2_Viggiani
                End Select
            Loop
        ElseIf Me.m_str.StrNumero < Me.m_mqs.Count Then
            Do While Me.m_str.StrNumero < Me.m_mqs.Count
                Me.m_mqs.RemoveAt(Me.m_mqs.Count - 1)
            Loop
        End If
        If Me.m_str.StrNumero > Me.m_mtr.Count Then
            Do While Me.m_str.StrNumero > Me.m_mtr.Count
                ' Every new tension entry activates Broms with its limit taken from
                ' classification, whatever the soil category. The XML reader builds the same
                ' default for old files.
                Me.m_mtr.Add(New GeoPaloInsMetTr)
                Me.m_mtr(Me.m_mtr.Count - 1).Attiva(Geo.MCalPaloTr.Broms, True)
                Me.m_mtr(Me.m_mtr.Count - 1).MetBromsDati.MetPl = GeoPaloMetTrBroms.MetodoPl.DaClassificazione
            Loop
        ElseIf Me.m_str.StrNumero < Me.m_mtr.Count Then
            Do While Me.m_str.StrNumero < Me.m_mtr.Count
                Me.m_mtr.RemoveAt(Me.m_mtr.Count - 1)
            Loop
        End If
    End Sub

    '******************************
    '*****      INTERFACCIA   *****
    '******************************
    Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)
        '{dati comuni}
        If Me.m_pal.Lunghezza <= 0 Then
            ' Each check reports through aee and carries on. One call can therefore collect every
            ' problem found instead of stopping at the first.
            aee.Errore("Il palo ha lunghezza nulla.", Err.LivelloErrore.Normale)
        End If
        ' The profile runs its own checks first. The loops below add the per-layer range checks
        ' that this environment needs.
        Me.m_str.Controlla(aee)
        If Me.m_str.StrNumero <= 0 Then
            aee.Errore("Non è definita una stratigrafia.", Err.LivelloErrore.Normale)
        End If
        ' Layers are reported numbered from 1. For example, a failure on index 0 reads "strato 1".
        For i As Integer = 0 To Me.m_str.StrNumero - 1
            If Me.m_str.Strato(i).Terra.Nome.Length <= 0 Then
                aee.Errore(String.Format("Lo strato {0} non ha nome.", i + 1), Err.LivelloErrore.Normale)
            End If
            ' Or evaluates both sides; the error fires when the value falls outside 0 to 1000000
            ' inclusive.
            If Me.m_str.Strato(i).Terra.Coe(0) < 0 Or Me.m_str.Strato(i).Terra.Coe(0) > 1000000 Then
                aee.ErroreNumeroOltreLimiti(String.Format("Coesione efficace dello strato {0} non valida.", i + 1), Me.m_str.Strato(i).Terra.Coe(0), 0, 1000000, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
            End If
            ' The upper limit is exclusive: exactly 90 degrees is reported as invalid.
            If Me.m_str.Strato(i).Terra.Fi(0) < 0 Or Me.m_str.Strato(i).Terra.Fi(0) >= 90 Then
                aee.ErroreNumeroOltreLimiti(String.Format("Angolo di attrito dello strato {0} non valido.", i + 1), Me.m_str.Strato(i).Terra.Fi(0), 0, 90, UMisGrandezza.AngoloPiano, Err.LivelloErrore.Normale)
            End If
            If Me.m_str.Strato(i).Terra.Su(0) < 0 Or Me.m_str.Strato(i).Terra.Su(0) > 1000000 Then
                aee.ErroreNumeroOltreLimiti(String.Format("Resistenza al taglio non drenata dello strato {0} non valida.", i + 1), Me.m_str.Strato(i).Terra.Su(0), 0, 1000000, UMisGrandezza.Pressione, Err.LivelloErrore.Normale)
            End If
            ' The dry weight's upper bound comes from the same layer's saturated weight. For
            ' example, Gt = 0.0019 makes Gd = 0.002 an error.
            If Me.m_str.Strato(i).Terra.Gd <= 0 Or Me.m_str.Strato(i).Terra.Gd > Me.m_str.Strato(i).Terra.Gt Then
                aee.ErroreNumeroOltreLimiti(String.Format("Peso di volume secco dello strato {0} non valido.", i + 1), Me.m_str.Strato(i).Terra.Gd, 0, Me.m_str.Strato(i).Terra.Gt, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Normale)
            End If
            If Me.m_str.Strato(i).Terra.Gt <= 0 Or Me.m_str.Strato(i).Terra.Gt > 100 Then
                aee.ErroreNumeroOltreLimiti(String.Format("Peso di volume saturo dello strato {0} non valido.", i + 1), Me.m_str.Strato(i).Terra.Gt, 0, 100, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Normale)
            End If
            ' OCR below 1 is rejected. The default layers use exactly 1, the lower edge.
            If Me.m_str.Strato(i).Terra.OCR < 1 Or Me.m_str.Strato(i).Terra.OCR > 100 Then
                aee.ErroreNumeroOltreLimiti(String.Format("OCR dello strato {0} non valido.", i + 1), Me.m_str.Strato(i).Terra.OCR, 1, 100, UMisGrandezza.Nessuna, Err.LivelloErrore.Normale)
            End If
        Next i
        For i As Integer = 0 To Me.m_str.FalNumero - 1
            ' Inactive water tables are skipped, so an out-of-range weight on them is not
            ' reported.
            If Not Me.m_str.Falda(i).Attiva Then Continue For
            If Me.m_str.Falda(i).Fluido.Gw < 0 Or Me.m_str.Falda(i).Fluido.Gw > 100 Then
                aee.ErroreNumeroOltreLimiti("Peso di volume della falda non valido.", Me.m_str.Falda(i).Fluido.Gw, 0, 100, UMisGrandezza.PesoDiVolume, Err.LivelloErrore.Normale)
            End If
        Next i
        ' Each per-layer method entry checks itself; the messages do not name the layer.
        For ist As Integer = 0 To Me.m_mqb.Count - 1
            Me.m_mqb(ist).Controlla(aee)
        Next
        For ist As Integer = 0 To Me.m_mqs.Count - 1
            Me.m_mqs(ist).Controlla(aee)
        Next
        For ist As Integer = 0 To Me.m_mtr.Count - 1
            Me.m_mtr(ist).Controlla(aee)
        Next
        '  Casi
        For ic As Integer = 0 To Me.m_cas.Count - 1
            ' For every case the pile, test and soil factor groups are checked. The action factors
            ' are not part of this loop.
            Me.m_cas(ic).FsPalo.Controlla(aee)
            Me.m_cas(ic).FsProve.Controlla(aee)
            Me.m_cas(ic).FsTerreno.Controlla(aee)
        Next
        '  Prove
        For ispt As Integer = 0 To Me.m_spt.Count - 1
            ' Each SPT and CPT test validates its own data.
            Me.m_spt(ispt).Controlla(aee)
        Next
        For icpt As Integer = 0 To Me.m_cpt.Count - 1
            Me.m_cpt(icpt).Controlla(aee)
        Next
    End Sub

    ''' <summary>
    ''' MemberwiseClone copies the base-class state. Each reference field is then replaced by a
    ''' Clone result, and each list by a new list of element Clone results, so the copy and the
    ''' original share no list instance. A new reference field must be added here too, or the two
    ''' objects would share it.
    ''' </summary>
    Public Overrides Function Clone() As ModDati
        Dim psp_clone As ModPortaPalDati = Me.MemberwiseClone
        psp_clone.m_pal = Me.m_pal.Clone
        psp_clone.m_str = Me.m_str.Clone
        ' The capacity is preset to the source count so the loop adds without reallocating.
        psp_clone.m_mqb = New List(Of GeoPaloInsMetQb)(Me.m_mqb.Count)
        For Each instr As GeoPaloInsMetQb In Me.m_mqb
            psp_clone.m_mqb.Add(instr.Clone)
        Next
        psp_clone.m_mqs = New List(Of GeoPaloInsMetQs)(Me.m_mqs.Count)
        For Each instr As GeoPaloInsMetQs In Me.m_mqs
            psp_clone.m_mqs.Add(instr.Clone)
        Next
        psp_clone.m_mtr = New List(Of GeoPaloInsMetTr)(Me.m_mtr.Count)
        For Each instr As GeoPaloInsMetTr In Me.m_mtr
            psp_clone.m_mtr.Add(instr.Clone)
        Next
        psp_clone.m_cas = New List(Of ModPortaPal.ModCaso)(Me.m_cas.Count)
        For Each ic As ModPortaPal.ModCaso In Me.m_cas
            psp_clone.m_cas.Add(ic.Clone)
        Next
        psp_clone.m_spt = New List(Of GeoProvaSPT)(Me.m_spt.Count)
        For Each SPT As GeoProvaSPT In Me.m_spt
            psp_clone.m_spt.Add(SPT.Clone)
        Next
        psp_clone.m_cpt = New List(Of GeoProvaCPT)(Me.m_cpt.Count)
        For Each CPT As GeoProvaCPT In Me.m_cpt
            psp_clone.m_cpt.Add(CPT.Clone)
        Next
        Return psp_clone
    End Function

    '{xml}
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModDati.Campi)
        '  elemento
        wrt.WriteStartElement(ModPortaPalDati.NomeElementoXml(Nothing), ns_uri)
        '  attributi
        wrt.WriteAttributeString("versione", ns_uri, "2.0")
        ' Attribute order matters: the reader walks the attributes with MoveToNextAttribute and
        ' expects versione, nqb, nqs, ntr, nc, nspt and ncpt in exactly this sequence.
        wrt.WriteAttributeString("nqb", ns_uri, Xml.XmlConvert.ToString(Me.m_mqb.Count))
        wrt.WriteAttributeString("nqs", ns_uri, Xml.XmlConvert.ToString(Me.m_mqs.Count))
        wrt.WriteAttributeString("ntr", ns_uri, Xml.XmlConvert.ToString(Me.m_mtr.Count))
        wrt.WriteAttributeString("nc", ns_uri, Xml.XmlConvert.ToString(Me.m_cas.Count))
        wrt.WriteAttributeString("nspt", ns_uri, Xml.XmlConvert.ToString(Me.m_spt.Count))
        wrt.WriteAttributeString("ncpt", ns_uri, Xml.XmlConvert.ToString(Me.m_cpt.Count))
        '  contenuto
        '  . campi di base
        c.ConvertiInXml(wrt, ns_uri)
        '  . proprietà1
        Me.m_pal.ConvertiInXml(wrt, ns_uri)
        ' Child elements follow a fixed order: base fields, pile, profile, then nqb base entries,
        ' nqs shaft entries, ntr tension entries, the cases, and the SPT and CPT tests. The reader
        ' relies on the counts above to know where each group ends.
        Me.m_str.ConvertiInXml(wrt, ns_uri)
        For i As Integer = 0 To Me.m_mqb.Count - 1
            Me.m_mqb(i).ConvertiInXml(wrt, ns_uri)
        Next i
        For i As Integer = 0 To Me.m_mqs.Count - 1
            Me.m_mqs(i).ConvertiInXml(wrt, ns_uri)
        Next i
        For i As Integer = 0 To Me.m_mtr.Count - 1
            Me.m_mtr(i).ConvertiInXml(wrt, ns_uri)
        Next i
        For i As Integer = 0 To Me.m_cas.Count - 1
            Me.m_cas(i).ConvertiInXml(wrt, ns_uri)
        Next i
        For i As Integer = 0 To Me.m_spt.Count - 1
            Me.m_spt(i).ConvertiInXml(wrt, ns_uri)
        Next i
        For i As Integer = 0 To Me.m_cpt.Count - 1
            Me.m_cpt(i).ConvertiInXml(wrt, ns_uri)
        Next i
        '  elemento
        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Reads what ConvertiDerivataInXml writes, as well as version 1.0 files that have no tension
    ''' data. The reader must be on the element's start tag.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModDati.Campi)
        '  inizio
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> ModPortaPalDati.NomeElementoXml(Nothing) Then Throw New ErrXmlConvNomeElementoException(ModPortaPalDati.NomeElementoXml(Nothing), rdr.LocalName)
        '  attributi
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException(ModPortaPalDati.NomeElementoXml(Nothing), "versione")
        ' Only the two known version strings are accepted; any other value throws before the
        ' number conversion.
        If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" Then Throw New ErrXmlConvVersioneException(ModPortaPalDati.NomeElementoXml(Nothing), rdr.Value)
        Dim ver As Double = Xml.XmlConvert.ToDouble(rdr.Value)
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "nqb" Then Throw New ErrXmlConvAttributoMancanteException(ModPortaPalDati.NomeElementoXml(Nothing), "nqb")
        Dim nqb As Integer = Xml.XmlConvert.ToInt32(rdr.Value)
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "nqs" Then Throw New ErrXmlConvAttributoMancanteException(ModPortaPalDati.NomeElementoXml(Nothing), "nqs")
        Dim nqs As Integer = Xml.XmlConvert.ToInt32(rdr.Value)
        Dim ntr As Integer = 0
        ' The ntr attribute exists only from version 2.0. For 1.0 it stays 0 and the tension list
        ' is rebuilt from defaults further down.
        If ver >= 2.0 Then
            If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "ntr" Then Throw New ErrXmlConvAttributoMancanteException(ModPortaPalDati.NomeElementoXml(Nothing), "ntr")
            ntr = Xml.XmlConvert.ToInt32(rdr.Value)
        End If
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "nc" Then Throw New ErrXmlConvAttributoMancanteException(ModPortaPalDati.NomeElementoXml(Nothing), "nc")
        Dim nc As Int32 = Xml.XmlConvert.ToInt32(rdr.Value)
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "nspt" Then Throw New ErrXmlConvAttributoMancanteException(ModPortaPalDati.NomeElementoXml(Nothing), "nspt")
        Dim nspt As Int32 = Xml.XmlConvert.ToInt32(rdr.Value)
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "ncpt" Then Throw New ErrXmlConvAttributoMancanteException(ModPortaPalDati.NomeElementoXml(Nothing), "ncpt")
        Dim ncpt As Int32 = Xml.XmlConvert.ToInt32(rdr.Value)
        ' Returns from the attribute nodes to the element, so the depth taken next is the
        ' element's own depth.
        rdr.MoveToElement()
        '  contenuto
        Dim d As Int32 = rdr.Depth
        rdr.Read()
        ' An element with no children, such as an empty element, ends the read here and leaves the
        ' data unchanged.
        If rdr.Depth <= d Then Exit Sub
        ' The Do runs once, closed by Exit Do. It exists so that Continue Do can skip leading
        ' non-element nodes.
        Do
            '  leggo riga
            If rdr.NodeType <> Xml.XmlNodeType.Element Then
                rdr.Read()
                If rdr.Depth <= d Then Exit Sub
                Continue Do
            End If
            '  . campi di base
            c.ConvertiDaXml(rdr, ns_uri)
            '  . proprietà1()
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                ' Every skip loop like this one returns from the method as soon as the reader
                ' leaves the element. In that case the remaining groups keep their previous
                ' contents and XmlEsciDaElemento is not reached.
                rdr.Read() : If rdr.Depth <= d Then Exit Sub
            Loop
            ' The pile and profile are read into the existing objects; they are not replaced with
            ' new ones.
            Me.m_pal.ConvertiDaXml(rdr, ns_uri)
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read() : If rdr.Depth <= d Then Exit Sub
            Loop
            Me.m_str.ConvertiDaXml(rdr, ns_uri)
            '  leggo dati della portata di base
            Me.m_mqb.Clear()
            ' Each list is cleared and then filled with exactly as many entries as its attribute
            ' declares.
            Me.m_mqb.Capacity = nqb
            For i As Integer = 0 To nqb - 1
                '  leggo riga
                Do While rdr.NodeType <> Xml.XmlNodeType.Element
                    rdr.Read() : If rdr.Depth <= d Then Exit Sub
                Loop
                Dim mqb As New GeoPaloInsMetQb
                mqb.ConvertiDaXml(rdr, ns_uri)
                Me.m_mqb.Add(mqb)
            Next i
            Me.m_mqs.Clear()
            Me.m_mqs.Capacity = nqs
            For i As Integer = 0 To nqs - 1
                '  leggo riga
                Do While rdr.NodeType <> Xml.XmlNodeType.Element
                    rdr.Read() : If rdr.Depth <= d Then Exit Sub
                Loop
                Dim miqs As New GeoPaloInsMetQs
                miqs.ConvertiDaXml(rdr, ns_uri)
                Me.m_mqs.Add(miqs)
            Next i
            If ver >= 2.0 Then
                Me.m_mtr.Clear()
                Me.m_mtr.Capacity = ntr
                For i As Integer = 0 To ntr - 1
                    '  leggo riga
                    Do While rdr.NodeType <> Xml.XmlNodeType.Element
                        rdr.Read() : If rdr.Depth <= d Then Exit Sub
                    Loop
                    Dim mtr As New GeoPaloInsMetTr
                    mtr.ConvertiDaXml(rdr, ns_uri)
                    Me.m_mtr.Add(mtr)
                Next i
            Else
                ' Version 1.0 fallback: one default Broms tension entry per shaft entry. For
                ' example, nqs = 3 gives three tension entries, so the lists stay aligned with the
                ' layers.
                Me.m_mtr.Clear()
                Me.m_mtr.Capacity = nqs
                For i As Integer = 0 To nqs - 1
                    Me.m_mtr.Add(New GeoPaloInsMetTr)
                    Me.m_mtr(Me.m_mtr.Count - 1).Attiva(Geo.MCalPaloTr.Broms, True)
                    Me.m_mtr(Me.m_mtr.Count - 1).MetBromsDati.MetPl = GeoPaloMetTrBroms.MetodoPl.DaClassificazione
                Next i
            End If
            Me.m_cas.Clear()
            Me.m_cas.Capacity = nc
            For i As Integer = 0 To nc - 1
                '  leggo riga
                Do While rdr.NodeType <> Xml.XmlNodeType.Element
                    rdr.Read() : If rdr.Depth <= d Then Exit Sub
                Loop
                Dim mc As New ModPortaPal.ModCaso
                mc.ConvertiDaXml(rdr, ns_uri)
                Me.m_cas.Add(mc)
            Next i
            Me.m_spt.Clear()
            Me.m_spt.Capacity = nspt
            For i As Integer = 0 To nspt - 1
                '  leggo riga
                Do While rdr.NodeType <> Xml.XmlNodeType.Element
                    rdr.Read() : If rdr.Depth <= d Then Exit Sub
                Loop
                Dim pspt As New GeoProvaSPT
                pspt.ConvertiDaXml(rdr, ns_uri)
                Me.m_spt.Add(pspt)
            Next i
            Me.m_cpt.Clear()
            Me.m_cpt.Capacity = ncpt
            For i As Integer = 0 To ncpt - 1
                '  leggo riga
                Do While rdr.NodeType <> Xml.XmlNodeType.Element
                    rdr.Read() : If rdr.Depth <= d Then Exit Sub
                Loop
                Dim pcpt As New GeoProvaCPT
                pcpt.ConvertiDaXml(rdr, ns_uri)
                Me.m_cpt.Add(pcpt)
            Next i
            Exit Do
        Loop
        ' Moves the reader past the rest of the element, using the depth recorded at its start.
        XmlConv.XmlEsciDaElemento(rdr, d)
    End Sub

    ''' <summary>
    ''' Compares field by field after the base comparison. The method lists use SequenceEqual, so
    ''' order and element Equals both matter.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        ' The base Equals runs first, before the Nothing and type checks.
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is ModPortaPalDati) Then Return False
        Dim spp2 As ModPortaPalDati = obj
        If Not Object.Equals(Me.m_pal, spp2.m_pal) Then Return False
        If Not Object.Equals(Me.m_str, spp2.m_str) Then Return False
        ' SequenceEqual also returns False when the lengths differ, so no separate count check is
        ' needed here.
        If Not Me.m_mqb.SequenceEqual(spp2.m_mqb) Then Return False
        If Not Me.m_mqs.SequenceEqual(spp2.m_mqs) Then Return False
        If Not Me.m_mtr.SequenceEqual(spp2.m_mtr) Then Return False
        ' The cases, SPT and CPT lists are compared by count first, then pairwise with
        ' Object.Equals in index order.
        If Me.m_cas.Count <> spp2.m_cas.Count Then Return False
        For i As Integer = 0 To Me.m_cas.Count - 1
            If Not Object.Equals(Me.m_cas(i), spp2.m_cas(i)) Then Return False
        Next i
        If Me.m_spt.Count <> spp2.m_spt.Count Then Return False
        For i As Integer = 0 To Me.m_spt.Count - 1
            If Not Object.Equals(Me.m_spt(i), spp2.m_spt(i)) Then Return False
        Next i
        If Me.m_cpt.Count <> spp2.m_cpt.Count Then Return False
        For i As Integer = 0 To Me.m_cpt.Count - 1
            If Not Object.Equals(Me.m_cpt(i), spp2.m_cpt(i)) Then Return False
        Next i
        Return True
    End Function

End Class
