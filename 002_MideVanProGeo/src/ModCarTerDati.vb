' Holds the input for a soil-characterisation module: a plane stratigraphy with its water tables,
' lists of SPT and CPT tests, one group of interpretation methods per layer, and the calculation
' options. The public properties and Subs wrap edits to these objects. Each public setter ignores
' a value equal to the stored one; otherwise it writes the value, then calls SegnalaModifica and
' then ControllaDatoInserito from the base class. m_min runs parallel to the layers, so layer i
' uses m_min(i), and every operation that changes the layer count also changes m_min to match.
' Clone, Equals and the XML conversion handle the five fields in the same order: stratigraphy,
' SPT, CPT, methods, options.
Imports [IS].Geotecnica
''' <summary>
''' Classe dati del modulo <see cref="ModCarTer"/>.
''' </summary>
<Serializable()> Public NotInheritable Class ModCarTerDati
    Inherits ModDati

    '''<summary>Stratigrafia piana</summary>
    Private m_str As GeoStrPiana2d

    '''<summary>Prove SPT</summary>
    Private m_spt As List(Of GeoProvaSPT)

    '''<summary>Prove CPT</summary>
    Private m_cpt As List(Of GeoProvaCPT)

    '''<summary>Metodi selezionati per effettuare l'interpretazione delle prove</summary>
    Private m_min As List(Of GeoIntInsMetodi)

    '''<summary>Opzioni di calcolo dell'interpretazione</summary>
    Private m_opi As GeoInterpretazione.OpzCalcolo


    ' Impostano i valori predefiniti per le variabili di stato
    '
    Friend Sub New()

        ' Stratigrafia
        '
        m_str = New GeoStrPiana2d()
        ' Two layers are created, and indices 0 and 1 are filled below. In these defaults the
        ' first layer starts at 0 and the second at -500, so deeper points have more negative z,
        ' as in the test depths further down.
        m_str.StrImposta(2)
        m_str.StrZ0(0) = 0.0
        ' The Terreno type matters to ProponiCorrelazioniSpt and ProponiCorrelazioniCpt, which
        ' give default correlations only to layers of this type and switch off all correlations
        ' for any other type.
        m_str.Strato(0).Terra.Tipo = Geo.TipoTerreno.Terreno
        m_str.Strato(0).Terra.ClasseTerreno = GeoClasseTerreno.ClasseArgillaMedia
        m_str.Strato(0).Terra.Nome = "Argilla"
        m_str.Strato(0).Terra.Descrizione = "Prevalente argilla inorganica compatta con terreni misti."
        ' These weights pass EseguiControllo: Gd 0.0018 is above 0 and not above Gt 0.0019, and Gt
        ' lies within (0, 100].
        m_str.Strato(0).Terra.Gd = 0.0018
        m_str.Strato(0).Terra.Gt = 0.0019
        ' 1.0 is the lowest OCR that EseguiControllo accepts, since its range is [1, 100].
        m_str.Strato(0).Terra.OCR = 1.0
        m_str.Strato(0).Terra.CoeNumero = 1
        m_str.Strato(0).Terra.Coe(0) = 0.1
        m_str.Strato(0).Terra.FiNumero = 1
        m_str.Strato(0).Terra.Fi(0) = 22.0
        m_str.Strato(0).Terra.SuNumero = 1
        m_str.Strato(0).Terra.Su(0) = 0.8
        m_str.Strato(0).Terra.ModG1 = 0.0
        m_str.Strato(0).Terra.RQD = 0.0
        ' The second layer starts where the default depths reach -500, which is below the first
        ' layer's top at 0.
        m_str.StrZ0(1) = -500.0
        m_str.Strato(1).Terra.Tipo = Geo.TipoTerreno.Terreno
        m_str.Strato(1).Terra.ClasseTerreno = GeoClasseTerreno.ClasseSabbiaMedia
        m_str.Strato(1).Terra.Nome = "Sabbia"
        m_str.Strato(1).Terra.Descrizione = "Sabbie gialle da discretamente a ben addensate."
        m_str.Strato(1).Terra.Gd = 0.0019
        m_str.Strato(1).Terra.Gt = 0.002
        m_str.Strato(1).Terra.OCR = 1.0
        m_str.Strato(1).Terra.CoeNumero = 1
        m_str.Strato(1).Terra.Coe(0) = 0.0
        m_str.Strato(1).Terra.FiNumero = 1
        m_str.Strato(1).Terra.Fi(0) = 34.0
        m_str.Strato(1).Terra.SuNumero = 1
        m_str.Strato(1).Terra.Su(0) = 0
        m_str.Strato(1).Terra.ModG1 = 0.0
        m_str.Strato(1).Terra.RQD = 0.0
        m_str.HUltimo = 500.0

        ' Falde
        '
        m_str.FalImposta(1)
        ' One water table, active, with z0 at -700 and z1 at -1000, which are below the top of the
        ' sand layer at -500.
        m_str.Falda(0).Attiva = True
        m_str.Falda(0).z0 = -700.0
        m_str.Falda(0).z1 = -1000.0

        ' Prove SPT
        '
        m_spt = New List(Of GeoProvaSPT)
        ' One default SPT test, with 16 readings every 50 from -50 down to -800. Each reading
        ' gives a depth followed by three integer values.
        Dim pspt As New GeoProvaSPT
        pspt.AggiungiSondaggio(-50.0, 5, 5, 3)
        pspt.AggiungiSondaggio(-100.0, 5, 5, 3)
        pspt.AggiungiSondaggio(-150.0, 5, 5, 4)
        pspt.AggiungiSondaggio(-200.0, 5, 5, 4)
        pspt.AggiungiSondaggio(-250.0, 5, 5, 5)
        pspt.AggiungiSondaggio(-300.0, 5, 5, 5)
        pspt.AggiungiSondaggio(-350.0, 8, 8, 5)
        pspt.AggiungiSondaggio(-400.0, 8, 8, 5)
        pspt.AggiungiSondaggio(-450.0, 8, 8, 8)
        pspt.AggiungiSondaggio(-500.0, 8, 8, 8)
        pspt.AggiungiSondaggio(-550.0, 10, 10, 8)
        pspt.AggiungiSondaggio(-600.0, 10, 10, 8)
        pspt.AggiungiSondaggio(-650.0, 10, 10, 10)
        pspt.AggiungiSondaggio(-700.0, 10, 10, 10)
        pspt.AggiungiSondaggio(-750.0, 15, 15, 10)
        pspt.AggiungiSondaggio(-800.0, 15, 15, 10)
        ' The list owns this test object; Clone later deep-copies it, so clones do not share it.
        m_spt.Add(pspt)

        ' Prove CPT
        '
        m_cpt = New List(Of GeoProvaCPT)
        ' One default CPT test, with 18 readings every 50 from -50 down to -900. The second
        ' argument rises from 20 to 45, and the other four values are all 1.0.
        Dim pcpt As New GeoProvaCPT
        pcpt.AggiungiSondaggio(-50.0, 20.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-100.0, 22.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-150.0, 25.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-200.0, 30.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-250.0, 33.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-300.0, 34.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-350.0, 34.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-400.0, 35.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-450.0, 36.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-500.0, 40.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-550.0, 38.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-600.0, 37.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-650.0, 39.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-700.0, 40.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-750.0, 40.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-800.0, 42.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-850.0, 43.0, 1.0, 1.0, 1.0, 1.0)
        pcpt.AggiungiSondaggio(-900.0, 45.0, 1.0, 1.0, 1.0, 1.0)
        m_cpt.Add(pcpt)

        ' Metodi di interpretazione
        '
        m_min = New List(Of GeoIntInsMetodi)
        ' m_min is still empty here, so this call appends one new GeoIntInsMetodi for each of the
        ' two layers, which makes m_min(0) and m_min(1) match layers 0 and 1.
        ImpostaDatiInterpretazionePerStrati()

        ' Opzioni di calcolo
        '
        m_opi = New GeoInterpretazione.OpzCalcolo

    End Sub

    ' Dati generali

    Friend Property Stratigrafia() As GeoStrPiana2d
        Get
            ' The live stratigraphy object is returned, so changes made through it skip the change
            ' signal and the input check.
            Return m_str
        End Get
        Set(ByVal Value As GeoStrPiana2d)
            ' The setter only swaps the reference. m_min is not resized to the new layer count,
            ' and no change is signalled, unlike the public setters below.
            m_str = Value
        End Set
    End Property

    ''' <summary>
    ''' The Default keyword lets callers index the data object directly to reach SPT test i. An
    ''' index outside 0..Count-1 throws ArgumentOutOfRangeException from List.
    ''' </summary>
    Default Friend Property ProvaSpt(ByVal i As Integer) As GeoProvaSPT
        Get
            Return m_spt(i)
        End Get
        Set(ByVal Value As GeoProvaSPT)
            ' Replacing the test object here does not signal a change.
            m_spt(i) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same as ProvaSpt but for the CPT list, and not the default property.
    ''' </summary>
    Friend Property ProvaCpt(ByVal i As Integer) As GeoProvaCPT
        Get
            Return m_cpt(i)
        End Get
        Set(ByVal Value As GeoProvaCPT)
            m_cpt(i) = Value
        End Set
    End Property

    Friend Property MetodiInterpretazione() As List(Of GeoIntInsMetodi)
        Get
            ' The live list is returned, so adding or removing groups through it can break the
            ' one-group-per-layer alignment.
            Return m_min
        End Get
        Set(ByVal Value As List(Of GeoIntInsMetodi))
            m_min = Value
        End Set
    End Property

    Friend Property IntOpzCalcolo() As GeoInterpretazione.OpzCalcolo
        Get
            ' The live options object is returned; the IntOpzCopiaDati* methods below return
            ' clones instead.
            Return m_opi
        End Get
        Set(ByVal value As GeoInterpretazione.OpzCalcolo)
            m_opi = value
        End Set
    End Property


    ' Dati della stratigrafia

    Public Property StrNumero() As Integer
        Get
            ' The layer count is read from, and written to, the stratigraphy object itself.
            Return m_str.StrNumero
        End Get
        Set(ByVal Value As Integer)
            ' An unchanged count leaves m_min untouched and raises no change signal.
            If m_str.StrNumero = Value Then Exit Property
            m_str.StrNumero = Value
            ' Runs before the notification calls, so m_min already has one group per layer when
            ' they run. Raising the count from 2 to 3 appends one new group; lowering it to 1
            ' removes the last group.
            ImpostaDatiInterpretazionePerStrati()
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    ''' <summary>
    ''' Index i is the layer index; the value is read from, and written to, the stratigraphy's
    ''' StrZ0.
    ''' </summary>
    Public Property StrZ0(ByVal i As Integer) As Double
        Get
            Return m_str.StrZ0(i)
        End Get
        Set(ByVal Value As Double)
            ' Equal values end the setter with no signal, so rewriting the same value does not
            ' mark the data as modified.
            If m_str.StrZ0(i) = Value Then Exit Property
            m_str.StrZ0(i) = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as StrZ0, for the stratigraphy's StrZ1 of layer i.
    ''' </summary>
    Public Property StrZ1(ByVal i As Integer) As Double
        Get
            Return m_str.StrZ1(i)
        End Get
        Set(ByVal Value As Double)
            If m_str.StrZ1(i) = Value Then Exit Property
            m_str.StrZ1(i) = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property StrNome(ByVal i As Integer) As String
        Get
            ' Reads through Strato(i).Terra; an index out of range fails inside the stratigraphy
            ' object.
            Return m_str.Strato(i).Terra.Nome
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and an empty string as equal, so setting Nothing
            ' on an empty name exits without a signal.
            If m_str.Strato(i).Terra.Nome = Value Then Exit Property
            m_str.Strato(i).Terra.Nome = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property StrDescrizione(ByVal i As Integer) As String
        Get
            Return m_str.Strato(i).Terra.Descrizione
        End Get
        Set(ByVal Value As String)
            If m_str.Strato(i).Terra.Descrizione = Value Then Exit Property
            m_str.Strato(i).Terra.Descrizione = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property StrTipo(ByVal i As Integer) As Geo.TipoTerreno
        Get
            ' Changing the type does not change m_min(i); the correlations follow the type only
            ' when ProponiCorrelazioniSpt or ProponiCorrelazioniCpt runs.
            Return m_str.Strato(i).Terra.Tipo
        End Get
        Set(ByVal Value As Geo.TipoTerreno)
            If m_str.Strato(i).Terra.Tipo = Value Then Exit Property
            m_str.Strato(i).Terra.Tipo = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property StrClasseTerreno(ByVal i As Integer) As GeoClasseTerreno
        Get
            ' This soil class is what ImpostaPredefinito receives when default correlations are
            ' proposed.
            Return m_str.Strato(i).Terra.ClasseTerreno
        End Get
        Set(ByVal Value As GeoClasseTerreno)
            If m_str.Strato(i).Terra.ClasseTerreno = Value Then Exit Property
            m_str.Strato(i).Terra.ClasseTerreno = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property StrClasseRoccia(ByVal i As Integer) As GeoClasseRoccia
        Get
            ' The rock class is kept alongside the soil class; the proposal methods here do not
            ' read it.
            Return m_str.Strato(i).Terra.ClasseRoccia
        End Get
        Set(ByVal Value As GeoClasseRoccia)
            If m_str.Strato(i).Terra.ClasseRoccia = Value Then Exit Property
            m_str.Strato(i).Terra.ClasseRoccia = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property StrGd(ByVal i As Integer) As Double
        Get
            ' EseguiControllo needs 0 < Gd <= Gt for each layer.
            Return m_str.Strato(i).Terra.Gd
        End Get
        Set(ByVal Value As Double)
            If m_str.Strato(i).Terra.Gd = Value Then Exit Property
            m_str.Strato(i).Terra.Gd = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property StrGt(ByVal i As Integer) As Double
        Get
            ' EseguiControllo needs Gt in (0, 100] and also uses Gt as the upper limit for Gd.
            Return m_str.Strato(i).Terra.Gt
        End Get
        Set(ByVal Value As Double)
            If m_str.Strato(i).Terra.Gt = Value Then Exit Property
            m_str.Strato(i).Terra.Gt = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property StrOCR(ByVal i As Integer) As Double
        Get
            ' EseguiControllo reports an OCR below 1 or above 100.
            Return m_str.Strato(i).Terra.OCR
        End Get
        Set(ByVal Value As Double)
            If m_str.Strato(i).Terra.OCR = Value Then Exit Property
            m_str.Strato(i).Terra.OCR = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property StrD50(ByVal i As Integer) As Double
        Get
            ' EseguiControllo reports a D50 that is zero or negative.
            Return m_str.Strato(i).Terra.D50
        End Get
        Set(ByVal Value As Double)
            If m_str.Strato(i).Terra.D50 = Value Then Exit Property
            m_str.Strato(i).Terra.D50 = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property


    ' Dati delle falde

    Public Property FalNumero() As Integer
        Get
            ' Water tables have no interpretation groups, so changing their count leaves m_min
            ' untouched.
            Return m_str.FalNumero
        End Get
        Set(ByVal Value As Integer)
            If m_str.FalNumero = Value Then Exit Property
            m_str.FalNumero = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property FalAttiva(ByVal i As Integer) As Boolean
        Get
            ' Inactive water tables are skipped by the Gw check in EseguiControllo.
            Return m_str.Falda(i).Attiva
        End Get
        Set(ByVal Value As Boolean)
            If m_str.Falda(i).Attiva = Value Then Exit Property
            m_str.Falda(i).Attiva = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property FalZ0(i As Integer) As Double
        Get
            ' Index i selects the water table; the value goes through the stratigraphy's FalZ0.
            Return m_str.FalZ0(i)
        End Get
        Set(value As Double)
            If m_str.FalZ0(i) = value Then Exit Property
            m_str.FalZ0(i) = value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property FalZ1(i As Integer) As Double
        Get
            ' Same as FalZ0, for the stratigraphy's FalZ1.
            Return m_str.FalZ1(i)
        End Get
        Set(value As Double)
            If m_str.FalZ1(i) = value Then Exit Property
            m_str.FalZ1(i) = value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property FalGw(ByVal i As Integer) As Double
        Get
            ' EseguiControllo accepts Gw in [0, 100] for active water tables only.
            Return m_str.Falda(i).Fluido.Gw
        End Get
        Set(ByVal Value As Double)
            If m_str.Falda(i).Fluido.Gw = Value Then Exit Property
            m_str.Falda(i).Fluido.Gw = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property FalUsaZp(ByVal i As Integer) As Boolean
        Get
            ' The flag and zp are stored separately; changing one does not change the other.
            Return m_str.Falda(i).UsaZp
        End Get
        Set(ByVal Value As Boolean)
            If m_str.Falda(i).UsaZp = Value Then Exit Property
            m_str.Falda(i).UsaZp = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property FalZp(ByVal i As Integer) As Double
        Get
            Return m_str.Falda(i).zp
        End Get
        Set(ByVal Value As Double)
            If m_str.Falda(i).zp = Value Then Exit Property
            m_str.Falda(i).zp = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property


    ' Dati delle prove SPT

    Public Property SptNome(ByVal i As Integer) As String
        Get
            ' Index i is the test's position in m_spt, not a layer index.
            Return m_spt(i).Nome
        End Get
        Set(ByVal value As String)
            If value = m_spt(i).Nome Then Exit Property
            m_spt(i).Nome = value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public ReadOnly Property SptNumero() As Integer
        Get
            ' There is no setter; tests are added or removed through SptAggiungi, SptElimina,
            ' SptSvuota and SptCopiaDatiCtl.
            Return m_spt.Count
        End Get
    End Property

    Public Property SptNumeroDati(ByVal ispt As Integer) As Integer
        Get
            ' The number of readings held by test ispt.
            Return m_spt(ispt).NumeroSondaggi
        End Get
        Set(ByVal Value As Integer)
            If m_spt(ispt).NumeroSondaggi = Value Then Exit Property
            m_spt(ispt).NumeroSondaggi = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    ''' <summary>
    ''' ispt selects the test and i selects the reading inside it.
    ''' </summary>
    Public Property SptZ(ByVal ispt As Integer, ByVal i As Integer) As Double
        Get
            Return m_spt(ispt).Z(i)
        End Get
        Set(ByVal Value As Double)
            If m_spt(ispt).Z(i) = Value Then Exit Property
            m_spt(ispt).Z(i) = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property SptN(ByVal ispt As Integer, ByVal i As Integer) As Double
        Get
            ' The blow count is read and written through the Geo.NInd helper, using its
            ' two-argument form for reading and its three-argument form for writing, rather than
            ' through a member of the test.
            Return Geo.NInd(m_spt(ispt), i)
        End Get
        Set(ByVal Value As Double)
            If Geo.NInd(m_spt(ispt), i) = Value Then Exit Property
            Geo.NInd(m_spt(ispt), i, Value)
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property


    ' Dati delle prove CPT

    Public Property CptNome(ByVal i As Integer) As String
        Get
            ' Same as SptNome, for m_cpt.
            Return m_cpt(i).Nome
        End Get
        Set(ByVal value As String)
            If value = m_cpt(i).Nome Then Exit Property
            m_cpt(i).Nome = value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public ReadOnly Property CptNumero() As Integer
        Get
            ' Count of CPT tests; the list changes only through the Cpt* list methods or XML
            ' loading.
            Return m_cpt.Count
        End Get
    End Property

    Public Property CptNumeroDati(ByVal icpt As Integer) As Integer
        Get
            ' The number of readings held by CPT test icpt.
            Return m_cpt(icpt).NumeroSondaggi
        End Get
        Set(ByVal Value As Integer)
            If m_cpt(icpt).NumeroSondaggi = Value Then Exit Property
            m_cpt(icpt).NumeroSondaggi = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property CptZ(ByVal icpt As Integer, ByVal i As Integer) As Double
        Get
            ' icpt selects the test and i selects the reading.
            Return m_cpt(icpt).Z(i)
        End Get
        Set(ByVal Value As Double)
            If m_cpt(icpt).Z(i) = Value Then Exit Property
            m_cpt(icpt).Z(i) = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property CptQc(ByVal icpt As Integer, ByVal i As Integer) As Double
        Get
            ' Reads use the Geo.QcInd helper, but writes go straight to the test's Qc(i). The
            ' equality check compares the helper's value, so a write is skipped whenever that
            ' value already equals the new one.
            Return Geo.QcInd(m_cpt(icpt), i)
        End Get
        Set(ByVal Value As Double)
            If Geo.QcInd(m_cpt(icpt), i) = Value Then Exit Property
            m_cpt(icpt).Qc(i) = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property CptFs(ByVal icpt As Integer, ByVal i As Integer) As Double
        Get
            ' Same split as CptQc: reads through Geo.FsInd, writes to Fs(i).
            Return Geo.FsInd(m_cpt(icpt), i)
        End Get
        Set(ByVal Value As Double)
            If Geo.FsInd(m_cpt(icpt), i) = Value Then Exit Property
            m_cpt(icpt).Fs(i) = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property CptU1(ByVal icpt As Integer, ByVal i As Integer) As Double
        Get
            ' Same split: reads through Geo.U1Ind, writes to U1(i).
            Return Geo.U1Ind(m_cpt(icpt), i)
        End Get
        Set(ByVal Value As Double)
            If Geo.U1Ind(m_cpt(icpt), i) = Value Then Exit Property
            m_cpt(icpt).U1(i) = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property CptU2(ByVal icpt As Integer, ByVal i As Integer) As Double
        Get
            ' Same split: reads through Geo.U2Ind, writes to U2(i).
            Return Geo.U2Ind(m_cpt(icpt), i)
        End Get
        Set(ByVal Value As Double)
            If Geo.U2Ind(m_cpt(icpt), i) = Value Then Exit Property
            m_cpt(icpt).U2(i) = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property CptU3(ByVal icpt As Integer, ByVal i As Integer) As Double
        Get
            ' Same split: reads through Geo.U3Ind, writes to U3(i).
            Return Geo.U3Ind(m_cpt(icpt), i)
        End Get
        Set(ByVal Value As Double)
            If Geo.U3Ind(m_cpt(icpt), i) = Value Then Exit Property
            m_cpt(icpt).U3(i) = Value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property


    ' Dati dei metodi di interpretazione delle prove

    Public Property IntSptAttivo(ByVal ist As Integer, ByVal par As Geo.Parametro) As Boolean
        Get
            ' ist is the layer index into m_min, and par chooses one of four SPT group flags. Any
            ' other Geo.Parametro value falls through to False.
            Select Case par
                Case Geo.Parametro.Dr
                    Return m_min(ist).IntSptDrAttivo
                Case Geo.Parametro.Fi
                    Return m_min(ist).IntSptFiAttivo
                Case Geo.Parametro.Su
                    Return m_min(ist).IntSptSuAttivo
                Case Geo.Parametro.Vs
                    Return m_min(ist).IntSptVsAttivo
            End Select
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' A par outside the four cases matches no branch, so nothing is written and no signal
            ' is raised. Exit Property inside a case ends the whole setter.
            Select Case par
                Case Geo.Parametro.Dr
                    If m_min(ist).IntSptDrAttivo = value Then Exit Property
                    m_min(ist).IntSptDrAttivo = value
                    SegnalaModifica()
                    ControllaDatoInserito()
                Case Geo.Parametro.Fi
                    If m_min(ist).IntSptFiAttivo = value Then Exit Property
                    m_min(ist).IntSptFiAttivo = value
                    SegnalaModifica()
                    ControllaDatoInserito()
                Case Geo.Parametro.Su
                    If m_min(ist).IntSptSuAttivo = value Then Exit Property
                    m_min(ist).IntSptSuAttivo = value
                    SegnalaModifica()
                    ControllaDatoInserito()
                Case Geo.Parametro.Vs
                    If m_min(ist).IntSptVsAttivo = value Then Exit Property
                    m_min(ist).IntSptVsAttivo = value
                    SegnalaModifica()
                    ControllaDatoInserito()
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same layout as IntSptAttivo, on the CPT flags of the same layer group.
    ''' </summary>
    Public Property IntCptAttivo(ByVal ist As Integer, ByVal par As Geo.Parametro) As Boolean
        Get
            Select Case par
                Case Geo.Parametro.Dr
                    Return m_min(ist).IntCptDrAttivo
                Case Geo.Parametro.Fi
                    Return m_min(ist).IntCptFiAttivo
                Case Geo.Parametro.Su
                    Return m_min(ist).IntCptSuAttivo
                Case Geo.Parametro.Vs
                    Return m_min(ist).IntCptVsAttivo
            End Select
            Return False
        End Get
        Set(ByVal value As Boolean)
            ' As with SPT, an unmatched par leaves the group unchanged and silent.
            Select Case par
                Case Geo.Parametro.Dr
                    If m_min(ist).IntCptDrAttivo = value Then Exit Property
                    m_min(ist).IntCptDrAttivo = value
                    SegnalaModifica()
                    ControllaDatoInserito()
                Case Geo.Parametro.Fi
                    If m_min(ist).IntCptFiAttivo = value Then Exit Property
                    m_min(ist).IntCptFiAttivo = value
                    SegnalaModifica()
                    ControllaDatoInserito()
                Case Geo.Parametro.Su
                    If m_min(ist).IntCptSuAttivo = value Then Exit Property
                    m_min(ist).IntCptSuAttivo = value
                    SegnalaModifica()
                    ControllaDatoInserito()
                Case Geo.Parametro.Vs
                    If m_min(ist).IntCptVsAttivo = value Then Exit Property
                    m_min(ist).IntCptVsAttivo = value
                    SegnalaModifica()
                    ControllaDatoInserito()
            End Select
        End Set
    End Property

    Public Property IntOpzSceltaCorrelazione() As GeoInterpretazione.MetodoSceltaValore
        Get
            ' Chooses how a value is picked among the correlations; the same enum type serves the
            ' choice among tests below.
            Return m_opi.SceltaCorrelazione
        End Get
        Set(ByVal value As GeoInterpretazione.MetodoSceltaValore)
            If value = m_opi.SceltaCorrelazione Then Exit Property
            m_opi.SceltaCorrelazione = value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property

    Public Property IntOpzSceltaProva() As GeoInterpretazione.MetodoSceltaValore
        Get
            ' Stored in the same options object as SceltaCorrelazione.
            Return m_opi.SceltaProva
        End Get
        Set(ByVal value As GeoInterpretazione.MetodoSceltaValore)
            If value = m_opi.SceltaProva Then Exit Property
            m_opi.SceltaProva = value
            SegnalaModifica()
            ControllaDatoInserito()
        End Set
    End Property


    ' Suggerisce al geotecnico quali correlazioni utilizzare
    ' in base alle caratteristiche delle prove SPT in suo possesso. 
    '
    Public Sub ProponiCorrelazioniSpt()

        ' Imposta le correlazioni tenendo conto della classificazione del terreno
        '
        For i As Integer = 0 To m_str.StrNumero - 1 Step 1
            ' Walks the layers by index and reads m_min(i), so it relies on m_min having at least
            ' StrNumero groups. Layers whose type is not Terreno lose every SPT correlation.
            ' Terreno layers get the defaults for their soil class, and each group flag is set
            ' only if at least one method stays active.
            If m_str.Strato(i).Terra.Tipo <> Geo.TipoTerreno.Terreno Then

                ' Lo strato non è incoerente.
                ' Disattiva le correlazioni.
                '
                m_min(i).IntSptDrAttivo = False
                ' Each group's flag is cleared, and each of its individual methods is cleared too,
                ' so switching the flag back on later finds no method selected.
                m_min(i).IntSptDr.AttivaTutti(False)
                m_min(i).IntSptFiAttivo = False
                m_min(i).IntSptFi.AttivaTutti(False)
                m_min(i).IntSptSuAttivo = False
                m_min(i).IntSptSu.AttivaTutti(False)
                m_min(i).IntSptVsAttivo = False
                m_min(i).IntSptVs.AttivaTutti(False)

            Else

                ' Lo strato è incoerente.
                ' Attiva le correlazioni predefinite.
                '
                m_min(i).IntSptDr.ImpostaPredefinito(m_str.Strato(i).Terra.ClasseTerreno)
                ' The flag follows the outcome of the defaults: if ImpostaPredefinito leaves no Dr
                ' method active for the class, the count is 0 and IntSptDrAttivo becomes False.
                m_min(i).IntSptDrAttivo = (m_min(i).IntSptDr.NumeroMetodiAttivi() > 0)
                m_min(i).IntSptFi.ImpostaPredefinito(m_str.Strato(i).Terra.ClasseTerreno)
                ' The same rule applies in turn to Fi, Su and Vs, each from its own group's
                ' active-method count.
                m_min(i).IntSptFiAttivo = (m_min(i).IntSptFi.NumeroMetodiAttivi() > 0)
                m_min(i).IntSptSu.ImpostaPredefinito(m_str.Strato(i).Terra.ClasseTerreno)
                m_min(i).IntSptSuAttivo = (m_min(i).IntSptSu.NumeroMetodiAttivi() > 0)
                m_min(i).IntSptVs.ImpostaPredefinito(m_str.Strato(i).Terra.ClasseTerreno)
                m_min(i).IntSptVsAttivo = (m_min(i).IntSptVs.NumeroMetodiAttivi() > 0)

            End If
        Next

        ' Segnala la modifica
        '
        SegnalaModifica()

    End Sub

    ' Suggerisce al geotecnico quali correlazioni utilizzare
    ' in base alle caratteristiche delle prove CPT in suo possesso. 
    '
    Public Sub ProponiCorrelazioniCpt()

        ' Imposta le correlazioni tenendo conto della classificazione del terreno
        '
        For i As Integer = 0 To m_str.StrNumero - 1 Step 1
            ' Same rules as ProponiCorrelazioniSpt, applied to the CPT groups of each layer; the
            ' SPT choices are left as they are.
            If m_str.Strato(i).Terra.Tipo <> Geo.TipoTerreno.Terreno Then

                ' Lo strato non è incoerente.
                ' Disattiva le correlazioni.
                '
                m_min(i).IntCptDrAttivo = False
                ' Every individual CPT method of the group is cleared along with the flag.
                m_min(i).IntCptDr.AttivaTutti(False)
                m_min(i).IntCptFiAttivo = False
                m_min(i).IntCptFi.AttivaTutti(False)
                m_min(i).IntCptSuAttivo = False
                m_min(i).IntCptSu.AttivaTutti(False)
                m_min(i).IntCptVsAttivo = False
                m_min(i).IntCptVs.AttivaTutti(False)

            Else

                ' Lo strato è incoerente.
                ' Attiva le correlazioni predefinite.
                '
                m_min(i).IntCptDr.ImpostaPredefinito(m_str.Strato(i).Terra.ClasseTerreno)
                ' Each flag is True only when the defaults for the soil class leave more than zero
                ' methods active.
                m_min(i).IntCptDrAttivo = (m_min(i).IntCptDr.NumeroMetodiAttivi() > 0)
                m_min(i).IntCptFi.ImpostaPredefinito(m_str.Strato(i).Terra.ClasseTerreno)
                m_min(i).IntCptFiAttivo = (m_min(i).IntCptFi.NumeroMetodiAttivi() > 0)
                m_min(i).IntCptSu.ImpostaPredefinito(m_str.Strato(i).Terra.ClasseTerreno)
                m_min(i).IntCptSuAttivo = (m_min(i).IntCptSu.NumeroMetodiAttivi() > 0)
                m_min(i).IntCptVs.ImpostaPredefinito(m_str.Strato(i).Terra.ClasseTerreno)
                m_min(i).IntCptVsAttivo = (m_min(i).IntCptVs.NumeroMetodiAttivi() > 0)

            End If
        Next

        ' Segnala la modifica
        '
        SegnalaModifica()

    End Sub

    ' Aggiunge uno strato, usando come dati quelli dell'ultimo.
    ' Comporta la aggiunta di un gruppo di metodi di interpretazione.
    '
    ' NOTE: non usare questo metodo per aggregare strati.
    '
    Public Sub StrAggiungi()
        ' 300.0 is passed to the stratigraphy's own add routine; the new layer goes at the end.
        m_str.StrAggiungi(300.0)
        ' With no groups yet, a fresh group is used; otherwise the last group is cloned, so the
        ' new bottom layer starts with the same method choices as the one above it.
        If m_min.Count <= 0 Then
            m_min.Add(New GeoIntInsMetodi)
        Else
            ' Clone keeps the two groups independent, so later edits to one do not change the
            ' other.
            m_min.Add(m_min(m_min.Count - 1).Clone)
        End If
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Inserisce uno strato prima di quello indicato, usando come dati
    ' quelli dello strato indicato. Comporta la duplicazione del gruppo 
    ' dei metodi di interpretazione relativi allo strato indicato.
    '
    ' NOTE: usare questo metodo per aggregare strati.
    '
    Public Sub StrInserisci(ByVal i As Integer)
        ' With no layers, this falls back to StrAggiungi and ignores i.
        If m_str.StrNumero <= 0 Then
            ' Non esistono strati. Aggiungi uno strato
            StrAggiungi()
        Else
            ' Inserisce lo strato
            m_str.StrInserisci(i)
            ' The argument is evaluated before Insert, so the clone is taken from the group still
            ' at i. With groups [mA, mB] and i = 1, the result is [mA, copy of mB, mB], which
            ' matches the layer inserted before the old layer 1.
            m_min.Insert(i, m_min(i).Clone)
            SegnalaModifica()
            ControllaDatoInserito()
        End If
    End Sub

    ' Elimina uno strato.
    ' Comporta la eliminazione dei metodi di interpretazione relativi allo strato indicato.
    '
    ' NOTE: Usare questo metodo per aggregare strati.
    '
    Public Sub StrElimina(ByVal i As Integer)
        ' With one layer (or none), everything is emptied whatever i is, and m_min is cleared so
        ' both lists stay empty together.
        If m_str.StrNumero <= 1 Then
            ' è rimasto un solo strato. Lo elimina, svuotando tutto.
            m_min.Clear()
            m_str.StrSvuota()
            SegnalaModifica()
            ControllaDatoInserito()
        Else
            ' Esiste più di uno strato.
            ' Elimina lo strato.
            '
            m_str.StrElimina(i)
            ' Removes the group at the same index as the layer, so the groups after it shift up
            ' with their layers.
            m_min.RemoveAt(i)
            SegnalaModifica()
            ControllaDatoInserito()
        End If
    End Sub

    ' Svuota la stratigrafia.
    '
    Public Sub StrSvuota()
        ' The stratigraphy and m_min are emptied together, so the counts stay equal at zero.
        m_str.StrSvuota()
        m_min.Clear()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Aggiunge una falda
    '
    Public Sub FalAggiungi()
        ' 300.0 is passed to the stratigraphy's routine for adding a water table; m_min is not
        ' involved.
        m_str.FalAggiungi(300.0)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Inserisce una falda prima di quella indicata, 
    ' usando come dati quelli della falda indicata.
    '
    Public Sub FalInserisci(ByVal i As Integer)
        ' The water table is inserted by the stratigraphy at index i.
        m_str.FalInserisci(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Elimina una falda.
    '
    Public Sub FalElimina(ByVal i As Integer)
        ' Removal is delegated to the stratigraphy; unlike StrElimina, there is no special case
        ' for the last water table.
        m_str.FalElimina(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Svuota la lista delle falde.
    '
    Public Sub FalSvuota()
        ' Only water tables are cleared; layers and m_min stay as they are.
        m_str.FalSvuota()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Copia dati stratigrafici da un controllo.
    '
    Public Sub StrCopiaDatiCtl(ByVal cst As CtlStratigrafia)
        ' Copying from the control can change the layer count. The resize call after the loop then
        ' appends fresh groups or drops groups from the end, matching groups to layers by position
        ' only. For example, going from 2 layers to 4 adds two new, empty groups at indices 2 and
        ' 3.
        m_str.CopiaDatiDaCtl(cst)

        ' Elabora per alcuni valori predefiniti
        '
        For i As Integer = 0 To m_str.StrNumero - 1 Step 1
            ' Where the layer's ModG1Def or RQDDef flag is False, the matching value is reset to
            ' 0, the same value the constructor defaults use.
            If m_str.Strato(i).Terra.ModG1Def = False Then m_str.Strato(i).Terra.ModG1 = 0.0
            If m_str.Strato(i).Terra.RQDDef = False Then m_str.Strato(i).Terra.RQD = 0.0
        Next

        ' Aggiorna la struttura degli strati
        '
        ImpostaDatiInterpretazionePerStrati()

        ' Segnala la modifica e controlla
        '
        SegnalaModifica()
        ' The input check runs after the resize, so it sees the groups already aligned with the
        ' new layers.
        ControllaDatoInserito()
    End Sub

    ' Copia dati stratigrafici in un controllo.
    '
    Public Function StrCopiaDatiCtl() As CtlStratigrafia
        ' A new control is built on each call and filled from the stratigraphy; the caller owns
        ' it.
        Dim cst As New CtlStratigrafia

        ' Copia i dati stratigrafici in un controllo
        '
        m_str.CopiaDatiInCtl(cst)

        ' Restituisce il controllo.
        '
        Return cst
    End Function

    ' Copia dati delle prove SPT da un controllo.
    '
    Public Sub SptCopiaDatiCtl(ByVal cps As IEnumerable(Of CtlProvaSpt))
        ' The copied tests are appended after the existing ones, which are kept.
        Dim pg As GeoProvaSPT
        For Each cp As CtlProvaSpt In cps
            pg = New GeoProvaSPT
            pg.CopiaDatiDaCtl(cp)
            ' Each control becomes its own new GeoProvaSPT, so the list does not keep references
            ' to the controls.
            m_spt.Add(pg)
        Next

        ' Segnala la modifica e controlla
        '
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Copia dati delle prove SPT in un controllo.
    '
    Public Function SptCopiaDatiCtl() As CtlProvaSpt()
        ' VB array bounds are upper indices, so the array length equals the test count; with no
        ' tests, cp(-1) gives an empty array and the loop does not run.
        Dim cp(m_spt.Count - 1) As CtlProvaSpt

        ' Copia i dati delle prove in un controllo
        '
        For i As Integer = 0 To m_spt.Count - 1
            cp(i) = New CtlProvaSpt

            ' Copia dati nel controllo
            '
            m_spt(i).CopiaDatiInCtl(cp(i))
        Next

        ' Restituisce i controlli
        '
        Return cp

    End Function

    ' Copia dati delle prove CPT da un controllo.
    '
    Public Sub CptCopiaDatiCtl(ByVal cpc As IEnumerable(Of CtlProvaCpt))
        ' Same as the SPT version: the copied tests are appended, and existing CPT tests are kept.
        Dim pg As GeoProvaCPT
        For Each cp As CtlProvaCpt In cpc
            pg = New GeoProvaCPT
            pg.CopiaDatiDaCtl(cp)
            m_cpt.Add(pg)
        Next

        ' Segnala la modifica e controlla
        '
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Copia dati delle prove CPT in un controllo.
    '
    Public Function CptCopiaDatiCtl() As CtlProvaCpt()
        ' The array length equals the CPT count; it is empty when there are no tests.
        Dim cp(m_cpt.Count - 1) As CtlProvaCpt

        ' Copia i dati delle prove in un controllo
        '
        For i As Integer = 0 To m_cpt.Count - 1
            cp(i) = New CtlProvaCpt

            ' Copia dati nel controllo
            '
            m_cpt(i).CopiaDatiInCtl(cp(i))
        Next

        ' Restituisce i controlli
        '
        Return cp

    End Function

    ' Aggiunge una prova SPT.
    '
    Public Sub SptAggiungi()
        ' The new test is created by the GeoProvaSPT constructor, with no readings added here.
        m_spt.Add(New GeoProvaSPT)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Elimina una prova SPT.
    '
    Public Sub SptElimina(ByVal i As Integer)
        ' An index outside the list throws ArgumentOutOfRangeException before any signal is
        ' raised.
        m_spt.RemoveAt(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Svuota la lista delle prove SPT.
    '
    Public Sub SptSvuota()
        ' Removes all SPT tests; layers and groups are untouched.
        m_spt.Clear()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Aggiunge un dato sprimentale SPT.
    '
    Public Sub SptAggiungiDato(ByVal ispt As Integer)
        ' The new reading goes 100 below the lowest depth already in the test, with values 0, 10,
        ' 10. For the default test, whose lowest depth is -800, the new reading lands at -900.
        m_spt(ispt).AggiungiSondaggio(Geo.ZMin(m_spt(ispt)) - 100.0, 0, 10, 10)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Elimina un dato sperimentale SPT.
    '
    Public Sub SptEliminaDato(ByVal ispt As Integer, ByVal i As Integer)
        ' A test with a single reading keeps it: the call returns without change or signal.
        ' SptSvuotaDati is the way to remove every reading.
        If m_spt(ispt).NumeroSondaggi <= 1 Then Exit Sub
        m_spt(ispt).EliminaSondaggio(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Svuota la lista delle prove SPT.
    '
    Public Sub SptSvuotaDati(ByVal ipr As Integer)
        ' Empties the readings of test ipr; the test itself stays in m_spt.
        m_spt(ipr).Svuota()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Copia dati dello strumento di prova SPT.
    '
    Public Function SptCopiaDatiStrumento(ByVal ispt As Integer) As GeoDatiStrumentoSpt
        ' No Clone is taken here, unlike IntCopiaDati; the caller gets what the test's
        ' DatiStrumento property returns.
        Return m_spt(ispt).DatiStrumento
    End Function

    ' Copia dati dello strumento di prova SPT.
    '
    Public Sub SptCopiaDatiStrumento(ByVal ispt As Integer, ByVal ds As GeoDatiStrumentoSpt)
        ' Object.Equals uses the instrument's own Equals. On a difference, CopiaDa copies the
        ' values into the test's existing instrument object instead of storing ds, so the caller
        ' keeps its own object.
        If Object.Equals(m_spt(ispt).DatiStrumento, ds) Then Exit Sub
        m_spt(ispt).DatiStrumento.CopiaDa(ds)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Aggiunge una prova CPT.
    '
    Public Sub CptAggiungi()
        ' The new CPT test comes from the GeoProvaCPT constructor, with no readings added here.
        m_cpt.Add(New GeoProvaCPT)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Elimina una prova CPT.
    '
    Public Sub CptElimina(ByVal i As Integer)
        ' An out-of-range index throws before any signal is raised.
        m_cpt.RemoveAt(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Svuota la lista delle prove CPT.
    '
    Public Sub CptSvuota()
        ' Removes all CPT tests only.
        m_cpt.Clear()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Aggiunge un dato sprimentale CPT.
    '
    Public Sub CptAggiungiDato(ByVal icpt As Integer)
        ' The new reading goes 50 below the lowest depth, with a second value of 10 and zero for
        ' the other four. For the default CPT test, whose lowest depth is -900, it lands at -950.
        m_cpt(icpt).AggiungiSondaggio(Geo.ZMin(m_cpt(icpt)) - 50.0, 10.0, 0.0, 0.0, 0.0, 0.0)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Elimina un dato sperimentale CPT.
    '
    Public Sub CptEliminaDato(ByVal icpt As Integer, ByVal i As Integer)
        ' As with SPT, the single remaining reading of a test cannot be deleted through this
        ' method.
        If m_cpt(icpt).NumeroSondaggi <= 1 Then Exit Sub
        m_cpt(icpt).EliminaSondaggio(i)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Svuota la lista delle prove CPT.
    '
    Public Sub CptSvuotaDati(ByVal ipr As Integer)
        ' Empties the readings of CPT test ipr and keeps the test in the list.
        m_cpt(ipr).Svuota()
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Copia dati dello strumento di prova CPT.
    '
    Public Function CptCopiaDatiStrumento(ByVal icpt As Integer) As GeoDatiStrumentoCpt
        ' As with SptCopiaDatiStrumento, no Clone is taken here.
        Return m_cpt(icpt).DatiStrumento
    End Function

    ' Copia dati dello strumento di prova CPT.
    '
    Public Sub CptCopiaDatiStrumento(ByVal icpt As Integer, ByVal ds As GeoDatiStrumentoCpt)
        ' Equal instruments are ignored; otherwise the values are copied into the existing
        ' instrument with CopiaDa.
        If Object.Equals(m_cpt(icpt).DatiStrumento, ds) Then Exit Sub
        m_cpt(icpt).DatiStrumento.CopiaDa(ds)
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Copia dati metodi di interpretazione delle prove.
    '
    Public Function IntCopiaDati(ByVal i As Integer) As GeoIntInsMetodi
        ' A clone is returned, so a caller can edit it freely and write it back through the
        ' overload below.
        Return m_min(i).Clone
    End Function

    ' Copia dati metodi di interpretazione delle prove.
    '
    Public Sub IntCopiaDati(ByVal i As Integer, ByVal min As GeoIntInsMetodi)
        ' A clone of min is stored, so later edits to the caller's object do not reach m_min(i).
        ' Equal content is ignored without a signal.
        If Object.Equals(m_min(i), min) Then Exit Sub
        m_min(i) = min.Clone
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Nomi dei metodi di interpretazione attivi per le prove SPT.
    '
    Public Function IntNomiSpt(ByVal ist As Integer, ByVal par As Geo.Parametro) As String
        ' The names come from the group of layer ist for the given parameter; this method adds no
        ' formatting of its own.
        Return m_min(ist).NomiMetodiAttiviSpt(par)
    End Function

    ' Nomi dei metodi di interpretazione attivi per le prove CPT.
    '
    Public Function IntNomiCpt(ByVal ist As Integer, ByVal par As Geo.Parametro) As String
        ' Same as IntNomiSpt, for the CPT methods of the layer group.
        Return m_min(ist).NomiMetodiAttiviCpt(par)
    End Function

    ' Copia opzioni per la statistica dalle opzioni di calcolo.
    '
    Public Function IntOpzCopiaDatiStatistica() As GeoInterpretazione.OpzStatistica
        ' A clone is returned, so edits by the caller do not change m_opi until written back.
        Return m_opi.OpzioniStatistica.Clone
    End Function

    ' Copia opzioni per la statistica nelle opzioni di calcolo.
    '
    Public Sub IntOpzCopiaDatiStatistica(ByVal opi As GeoInterpretazione.OpzStatistica)
        ' Equal options are ignored; otherwise a clone is stored, so the caller keeps ownership of
        ' opi.
        If Object.Equals(m_opi.OpzioniStatistica, opi) Then Exit Sub
        m_opi.OpzioniStatistica = opi.Clone
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Copia opzioni di interpretazione dalle opzioni di calcolo (SPT).
    '
    Public Function IntOpzCopiaDatiSpt() As GeoInterpretazione.OpzCalcoloSpt
        ' A clone of the SPT options is returned.
        Return m_opi.OpzioniSpt.Clone
    End Function

    ' Copia opzioni di interpretazione nelle opzioni di calcolo (SPT).
    '
    Public Sub IntOpzCopiaDatiSpt(ByVal opi As GeoInterpretazione.OpzCalcoloSpt)
        ' Same compare-then-clone rule as for the statistics options.
        If Object.Equals(m_opi.OpzioniSpt, opi) Then Exit Sub
        m_opi.OpzioniSpt = opi.Clone
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ' Copia opzioni di interpretazione dalle opzioni di calcolo (CPT).
    '
    Public Function IntOpzCopiaDatiCpt() As GeoInterpretazione.OpzCalcoloCpt
        ' A clone of the CPT options is returned.
        Return m_opi.OpzioniCpt.Clone
    End Function

    ' Copia opzioni di interpretazione nelle opzioni di calcolo (CPT).
    '
    Public Sub IntOpzCopiaDatiCpt(ByVal opi As GeoInterpretazione.OpzCalcoloCpt)
        ' Same compare-then-clone rule, for the CPT options.
        If Object.Equals(m_opi.OpzioniCpt, opi) Then Exit Sub
        m_opi.OpzioniCpt = opi.Clone
        SegnalaModifica()
        ControllaDatoInserito()
    End Sub

    ''' <summary>
    ''' Brings m_min to exactly StrNumero groups. Missing groups are added as new GeoIntInsMetodi,
    ''' not as clones of the last one as StrAggiungi does, and extra groups are removed from the
    ''' end. For example, 3 layers with 5 groups drop groups 3 and 4.
    ''' </summary>
    Private Sub ImpostaDatiInterpretazionePerStrati()
        If m_str.StrNumero > m_min.Count Then
            'Aggiunge strati.
            While m_str.StrNumero > m_min.Count
                ' Each appended group comes from the constructor, so it starts with that
                ' constructor's method selection.
                m_min.Add(New GeoIntInsMetodi)
            End While
        ElseIf m_str.StrNumero < m_min.Count Then
            'Elimina strati in eccesso
            While m_str.StrNumero < m_min.Count
                ' Removal starts from the end, so groups 0..StrNumero-1 keep their layer pairing.
                m_min.RemoveAt(m_min.Count - 1)
            End While
        End If
    End Sub


    ' Esegue i controlli sulle variabili di stato.
    '
    Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)

        ' Controlla stratigrafia
        '
        m_str.Controlla(aee)
        ' The stratigraphy reports its own problems first; an empty stratigraphy adds its own
        ' error. Each layer is then checked, with messages numbering layers from 1 (i + 1): name
        ' not empty, 0 < Gd <= Gt, 0 < Gt <= 100, 1 <= OCR <= 100, and D50 > 0. For example, Gd
        ' 0.002 with Gt 0.0019 is reported with limits 0 to Gt.
        If m_str.StrNumero <= 0 Then aee.Errore("Non è definita una stratigrafia.", 0)

        ' Controlla strati
        '
        For i As Integer = 0 To m_str.StrNumero - 1 Step 1
            ' Nome dello strato
            If m_str.Strato(i).Terra.Nome.Length <= 0 Then aee.Errore(String.Format("Lo strato {0} non ha nome.", i + 1), 0)
            ' Peso unità di volume in secco
            If m_str.Strato(i).Terra.Gd <= 0.0 Or m_str.Strato(i).Terra.Gd > m_str.Strato(i).Terra.Gt Then _
                aee.ErroreNumeroOltreLimiti(String.Format("Peso di volume secco dello strato {0} non valido.", i + 1), _
                                            m_str.Strato(i).Terra.Gd, 0.0, m_str.Strato(i).Terra.Gt, UMisGrandezza.PesoDiVolume, 0)
            ' Peso unità di volume saturo
            If m_str.Strato(i).Terra.Gt <= 0.0 Or m_str.Strato(i).Terra.Gt > 100.0 Then _
                aee.ErroreNumeroOltreLimiti(String.Format("Peso di volume saturo dello strato {0} non valido.", i + 1), _
                                            m_str.Strato(i).Terra.Gt, 0.0, 100.0, UMisGrandezza.PesoDiVolume, 0)
            ' OCR dello strato
            If m_str.Strato(i).Terra.OCR < 1 Or m_str.Strato(i).Terra.OCR > 100.0 Then _
                aee.ErroreNumeroOltreLimiti(String.Format("OCR dello strato {0} non valido.", i + 1), _
                                            m_str.Strato(i).Terra.OCR, 1.0, 100.0, UMisGrandezza.Nessuna, 0)
            ' D50 dello strato
            If m_str.Strato(i).Terra.D50 <= 0.0 Then _
                aee.ErroreNumeroOltreLimiteInf(String.Format("Diametro al 50% di passante dello strato {0} non valido.", i + 1), _
                                                m_str.Strato(i).Terra.D50, 0.0, UMisGrandezza.Nessuna, 0)

        Next

        ' Controlla le falde
        '
        For i As Integer = 0 To m_str.FalNumero - 1
            ' Inactive water tables are skipped. For active ones, Gw may be exactly 0, unlike Gt,
            ' which must be above 0.
            If Not m_str.Falda(i).Attiva Then Continue For
            ' Peso unità di volume della falda
            If m_str.Falda(i).Fluido.Gw < 0.0 Or m_str.Falda(i).Fluido.Gw > 100.0 Then _
                aee.ErroreNumeroOltreLimiti("Peso di volume della falda non valido.", _
                                            m_str.Falda(i).Fluido.Gw, 0.0, 100.0, UMisGrandezza.PesoDiVolume, 0)
        Next

    End Sub

    ' Esegue la clonazione della classe.
    '
    Public Overrides Function Clone() As ModDati
        ' MemberwiseClone copies the base-class state and the references. Every field of this
        ' class is then replaced by a deep copy, so the clone shares no list or geotechnical
        ' object with the original.
        Dim cti As ModCarTerDati = Me.MemberwiseClone

        ' Clonazione dei dati.
        '
        cti.m_str = m_str.Clone                     ' La stratigrafia
        ' The capacity is preset to the source count, and each test is cloned one by one in the
        ' same order.
        cti.m_spt = New List(Of GeoProvaSPT)(m_spt.Count)
        For Each pspt As GeoProvaSPT In m_spt
            cti.m_spt.Add(pspt.Clone)
        Next
        cti.m_cpt = New List(Of GeoProvaCPT)(m_cpt.Count)
        For Each pcpt As GeoProvaCPT In m_cpt
            cti.m_cpt.Add(pcpt.Clone)
        Next
        ' Groups are cloned in order, so the clone keeps the same layer-to-group pairing.
        cti.m_min = New List(Of GeoIntInsMetodi)(m_min.Count)
        For Each min As GeoIntInsMetodi In m_min
            cti.m_min.Add(min.Clone)
        Next
        ' The options are cloned too, so changing the clone's options leaves the original's alone.
        cti.m_opi = m_opi.Clone

        ' Restituisce l'oggetto clonato
        '
        Return cti

    End Function


    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As System.Xml.XmlWriter, _
                                                  ByVal ns_uri As String, ByVal c As Campi)

        ' Writes one element holding the base-class data followed by the five fields, in the order
        ' ConvertiDerivataDaXml reads them back.
        wrt.WriteStartElement("ModCarTerDati", ns_uri)
        ' The reader requires exactly these attributes in this order: versione, nspt, ncpt, nmin.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' The counts tell the reader how many child elements to read for each list and set its
        ' list capacities.
        wrt.WriteAttributeString("nspt", ns_uri, Xml.XmlConvert.ToString(m_spt.Count))
        wrt.WriteAttributeString("ncpt", ns_uri, Xml.XmlConvert.ToString(m_cpt.Count))
        wrt.WriteAttributeString("nmin", ns_uri, Xml.XmlConvert.ToString(m_min.Count))

        ' Dati della superclasse.
        '
        c.ConvertiInXml(wrt, ns_uri)

        ' Scrive dati specifici delle classi derivate.
        '
        m_str.ConvertiInXml(wrt, ns_uri)
        ' Tests are written in list order; reloading restores the same indices.
        For i As Integer = 0 To m_spt.Count - 1
            m_spt(i).ConvertiInXml(wrt, ns_uri)
        Next
        For i As Integer = 0 To m_cpt.Count - 1
            m_cpt(i).ConvertiInXml(wrt, ns_uri)
        Next
        ' One element per group, in layer order.
        For i As Integer = 0 To m_min.Count - 1
            m_min(i).ConvertiInXml(wrt, ns_uri)
        Next
        m_opi.ConvertiInXml(wrt, ns_uri)

        ' Closes the element opened at the start, after the options.
        wrt.WriteEndElement()

    End Sub


    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As System.Xml.XmlReader, _
                                                  ByVal ns_uri As String, ByVal c As Campi)

        ' Controlli iniziali di validità del nodo XML
        '
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModCarTerDati" Then _
            Throw New ErrXmlConvNomeElementoException("ModCarTerDati", rdr.LocalName)
        ' Verifica versione e numero degli strati e falde
        '
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then _
            Throw New ErrXmlConvAttributoMancanteException("ModCarTerDati", "versione")
        ' Only version "1.0" is accepted; any other value throws ErrXmlConvVersioneException
        ' before any field is changed.
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModCarTerDati", rdr.Value)
        ' Attributes are read in fixed positions, so a file with the same attributes in another
        ' order is rejected as missing one.
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "nspt" Then _
            Throw New ErrXmlConvAttributoMancanteException("ModCarTerDati", "nspt")
        ' XmlConvert.ToInt32 throws FormatException on a value that is not an integer.
        Dim nspt As Integer = Xml.XmlConvert.ToInt32(rdr.Value)
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "ncpt" Then _
            Throw New ErrXmlConvAttributoMancanteException("ModCarTerDati", "ncpt")
        Dim ncpt As Integer = Xml.XmlConvert.ToInt32(rdr.Value)
        If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "nmin" Then _
            Throw New ErrXmlConvAttributoMancanteException("ModCarTerDati", "nmin")
        Dim nmin As Integer = Xml.XmlConvert.ToInt32(rdr.Value)
        ' The reader returns from the attributes to the element node, so the Depth read next is
        ' the element's own depth.
        rdr.MoveToElement()

        ' Posizione di questa classe nel file.
        '
        Dim pos As Integer = rdr.Depth

        ' Rimuove dei dati della superclasse.
        '
        rdr.Read()
        ' pos is the depth of this element. Any read that comes back to depth pos or above means
        ' the element has ended, and the method returns. Fields not reached by then keep whatever
        ' they held before, such as the constructor defaults.
        If rdr.Depth <= pos Then Exit Sub
        ' The first child element holds the base-class data and is passed to c; text and other
        ' nodes before it are skipped.
        Do
            ' Se trova un elemento
            '
            If rdr.NodeType = Xml.XmlNodeType.Element Then
                ' Decodifica l'elemento.
                ' Dopo la decodifica, rdr è posizionato sul tag di chiiusura
                ' dell'elemento che è stato decodificato.
                '
                c.ConvertiDaXml(rdr, ns_uri)
                ' Esce dal ciclo
                Exit Do
            End If

            ' Legge il nodo XML successivo.
            ' Se è la fine della classe, esce dalla funzione.
            '
            rdr.Read()
            ' An element with no child elements ends here, after the base-class data search.
            If rdr.Depth <= pos Then Exit Sub
        Loop

        ' Scorre il file XML fino al primo nodo di tipo Element.
        '
        Do Until rdr.NodeType = Xml.XmlNodeType.Element
            ' This moves past the closing tag left by the previous decode, and past any
            ' whitespace, to the next element.
            rdr.Read()
            If rdr.Depth <= pos Then Exit Sub
        Loop

        ' Decodifica i campi specifici di questa classe.
        '
        m_str.ConvertiDaXml(rdr, ns_uri)

        ' Legge le prove SPT.
        '
        m_spt.Clear()
        ' Count is 0 after Clear, so any non-negative nspt is a valid capacity; a negative value
        ' makes List throw ArgumentOutOfRangeException.
        m_spt.Capacity = nspt
        For i As Integer = 0 To nspt - 1
            ' Scorre il file XML fino al primo nodo di tipo Element.
            ' Se è la fine della classe, esce dalla funzione.
            '
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
                ' Each pass first moves past the closing tag of the previous test.
                rdr.Read()
                If rdr.Depth <= pos Then Exit Sub
            Loop

            ' Decodifica l'elemento. Al termine di questa operazione,
            ' rdr è posizionato sul tag di chiusura dell'elemento
            ' che è stato decodificato.
            '
            Dim pspt As New GeoProvaSPT
            ' Each test gets a fresh object filled from its own element, and they are added in
            ' file order.
            pspt.ConvertiDaXml(rdr, ns_uri)
            m_spt.Add(pspt)
        Next

        ' Legge le prove CPT.
        '
        m_cpt.Clear()
        ' Same capacity rule as for SPT, using ncpt.
        m_cpt.Capacity = ncpt
        For i As Integer = 0 To ncpt - 1
            ' Scorre il file XML fino al primo nodo di tipo Element.
            ' Se è la fine della classe, esce dalla funzione.
            '
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= pos Then Exit Sub
            Loop

            ' Decodifica l'elemento. Al termine di questa operazione,
            ' rdr è posizionato sul tag di chiusura dell'elemento
            ' che è stato decodificato.
            '
            Dim pcpt As New GeoProvaCPT
            ' CPT tests are read the same way, in file order.
            pcpt.ConvertiDaXml(rdr, ns_uri)
            m_cpt.Add(pcpt)
        Next

        ' Legge i metodi di interpretazione.
        '
        m_min.Clear()
        ' The group count comes from nmin in the file, not from the layers just read, and it is
        ' not realigned here.
        m_min.Capacity = nmin
        For i As Integer = 0 To nmin - 1
            ' Scorre il file XML fino al primo nodo di tipo Element.
            ' Se è la fine della classe, esce dalla funzione.
            '
            Do Until rdr.NodeType = Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= pos Then Exit Sub
            Loop

            ' Decodifica l'elemento. Al termine di questa operazione,
            ' rdr è posizionato sul tag di chiusura dell'elemento
            ' che è stato decodificato.
            '
            Dim min As New GeoIntInsMetodi
            ' Each group is decoded into a new object and added in file order, so group i pairs
            ' with layer i as written.
            min.ConvertiDaXml(rdr, ns_uri)
            m_min.Add(min)
        Next

        ' Legge opzioni di interpretazione.
        '
        Do Until rdr.NodeType = Xml.XmlNodeType.Element
            rdr.Read()
            ' The options element is the last one read for this class.
            If rdr.Depth <= pos Then Exit Sub
        Loop
        ' The options are decoded into the existing m_opi object rather than a new one.
        m_opi.ConvertiDaXml(rdr, ns_uri)

        ' Eventualmente scorre il file fino a leggere il tag di chiusura
        ' del nodo corrente.
        '
        XmlConv.XmlEsciDaElemento(rdr, pos)

    End Sub


    '--------------------------------------------------------
    ' Override per il confronto secondo il contenuto
    '--------------------------------------------------------

    Public Overrides Function Equals(obj As Object) As Boolean
        ' Controllo di base
        '
        If Not MyBase.Equals(obj) Then Return False

        ' Controllo classi differenti
        '
        If obj Is Nothing Then Return False
        ' The base-class comparison comes first; TypeOf then rejects other types before the cast
        ' below.
        If Not TypeOf (obj) Is ModCarTerDati Then Return False

        ' Confronto del contenuto
        '
        Dim x As ModCarTerDati = obj
        ' Object.Equals returns True when both sides are Nothing and calls the overridden Equals
        ' otherwise.
        If Not Object.Equals(m_str, x.m_str) Then Return False
        ' The lists are compared element by element in order, so the same tests in a different
        ' order make the two objects unequal.
        If m_spt.Count <> x.m_spt.Count Then Return False
        For i As Integer = 0 To m_spt.Count - 1
            If Not Object.Equals(m_spt(i), x.m_spt(i)) Then Return False
        Next
        If m_cpt.Count <> x.m_cpt.Count Then Return False
        For i As Integer = 0 To m_cpt.Count - 1
            If Not Object.Equals(m_cpt(i), x.m_cpt(i)) Then Return False
        Next
        ' The groups are compared by position, matching their pairing with the layers.
        If m_min.Count <> x.m_min.Count Then Return False
        For i As Integer = 0 To m_min.Count - 1
            If Not Object.Equals(m_min(i), x.m_min(i)) Then Return False
        Next
        ' The options are compared last, after all three lists.
        If Not Object.Equals(m_opi, x.m_opi) Then Return False

        ' Reached only when every field compared equal.
        Return True

    End Function


End Class
