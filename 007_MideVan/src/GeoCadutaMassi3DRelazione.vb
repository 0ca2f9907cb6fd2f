' Builds the report sections for a 3D rockfall analysis: statistics tables for barriers, sections
' and terrain triangle groups, plus semi-probabilistic checks of barriers and of impact
' penetration. Every public method reads results from a GeoCadutaMassi3D.DatiAnalisi and builds
' tables row by row with RelETabella, RelTabRiga and RelTabCella against orel.Relazione. Labels
' come out in English when OpzRelazione.CodiceLingua equals "en" ignoring case, and in Italian
' otherwise. The verification methods first derive design values from statistics times partial
' factors, then hand them to private helpers that compare them with barrier capacity or compute
' penetration depth through Geo. The only state shared between calls is the OpzRelazione passed
' in.
Imports MideVan.UMis

''' <summary>
''' Inserimento dei risultati delle analisi in una relazione
''' </summary>
Partial Public Module GeoCadutaMassi3DRelazione

  ''' <summary>
  ''' Opzioni di generazione delle relazioni.
  ''' </summary>
  <Serializable()> _
  Public NotInheritable Class OpzRelazione

    ''' <summary>
    ''' Target report; every table and paragraph built in this module is created against it through
    ''' the Relazione property, so changing it between calls redirects later output.
    ''' </summary>
    Private m_rel As IRelInsElementi
    ''' <summary>
    ''' Unit conventions, starting from UMisConvenzioni.Predefinito.
    ''' </summary>
    Private m_umc As UMisConvenzioni
    ''' <summary>
    ''' Unit system used both for the unit symbols in headers and for the numeric values in cells,
    ''' so the two always agree within a table.
    ''' </summary>
    Private m_usp As UMisSistema
    ''' <summary>
    ''' Two-letter language code; the only value that changes output is "en" in any letter case, and
    ''' every other value, Nothing included, produces Italian text.
    ''' </summary>
    Private m_cl As String
    ''' <summary>
    ''' Image resolution in pixels, 800 unless changed.
    ''' </summary>
    Private m_dip As Integer

    ''' <summary>
    ''' Costruttore. Inizializza le opzioni in base alle opzioni predefinite.
    ''' </summary>
    ''' <param name="rel">Relazione in cui verranno inseriti i risultati.</param>
    Public Sub New(ByVal rel As IRelInsElementi)
      ' The report is stored as given, with no check for Nothing.
      Me.m_rel = rel
      Me.m_umc = UMisConvenzioni.Predefinito
      Me.m_usp = UMisSistema.Predefinito
      ' The code is read once, at construction, from the current UI culture: an English UI gives
      ' "en" and English labels, while "it" or "de" both give Italian labels. Later culture
      ' changes do not affect an existing instance.
      Me.m_cl = Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
      ' Default image resolution of 800 pixels.
      Me.m_dip = 800
    End Sub

    ''' <summary>
    ''' Relazione in cui verranno inseriti i risultati.
    ''' </summary>
    Public Property Relazione() As IRelInsElementi
      Get
        Return Me.m_rel
      End Get
      Set(ByVal value As IRelInsElementi)
        Me.m_rel = value
      End Set
    End Property
    ''' <summary>
    ''' Convenzioni da adottare nella generazione dei risultati.
    ''' </summary>
    Public Property UMConvenzioni() As UMisConvenzioni
      Get
        Return Me.m_umc
      End Get
      Set(ByVal value As UMisConvenzioni)
        Me.m_umc = value
      End Set
    End Property
    ''' <summary>
    ''' Sistema di unità di misura da adottare nella generazione dei risultati.
    ''' </summary>
    Public Property UMSistema() As UMisSistema
      Get
        Return Me.m_usp
      End Get
      Set(ByVal value As UMisSistema)
        Me.m_usp = value
      End Set
    End Property
    ''' <summary>
    ''' Lingua da adottare nella generazione dei risultati.
    ''' </summary>
    Public Property CodiceLingua() As String
      Get
        Return Me.m_cl
      End Get
      Set(ByVal value As String)
        ' No validation: any string is accepted, and only a case-insensitive match with "en"
        ' switches the labels to English.
        Me.m_cl = value
      End Set
    End Property
    ''' <summary>
    ''' Risoluzione in pixel da adottare per la generazione delle immagini.
    ''' </summary>
    Public Property PixelImmagini() As Integer
      Get
        Return Me.m_dip
      End Get
      Set(ByVal value As Integer)
        ' No range check is made on the resolution.
        Me.m_dip = value
      End Set
    End Property

  End Class

#Region "Relazioni"

  ''' <summary>
  ''' Inserisce i risultati delle analisi statistiche delle barriere in una relazione.
  ''' </summary>
  ''' <param name="orel">Opzioni per la generazione delle relazione.</param>
  ''' <param name="da">Dati dell'analisi.</param>
  Public Sub RelazioneStatisticaBarriere(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi)

    ' Default text options: OpzioniSimbolo is used to render unit symbols in header cells and
    ' OpzioniNumero to render the numeric values in data cells.
    Dim uopt As OpzTesto = OpzTesto.Predefinito

    ' With zero or a negative count a single explanatory paragraph replaces the table, so an empty
    ' table with only headers is never produced here.
    If da.DatiBarriere.NumeroBarriere <= 0 Then
      Dim etes As RelEParagrafo = New RelEParagrafo(orel.Relazione)
      ' String.Compare with ignoreCase True returns 0 for "en", "EN" or "En"; a Nothing code
      ' compares as less than "en", so it falls through to the Italian text.
      If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
        etes.Inserisci("There are no barriers or calculation results are unavailable.")
      Else
        etes.Inserisci("Non sono presenti barriere o i risultati del calcolo non sono disponibili.")
      End If
    Else
      ' The summary table has eight columns: name, count, then maximum and 95% values for height,
      ' speed and energy.
      Dim etab As RelETabella = New RelETabella(orel.Relazione)
      Dim erig As RelTabRiga = Nothing
      Dim ecel As RelTabCella = Nothing

      'Riga 1
      erig = New RelTabRiga(etab)
      ' Header cells are created in column order; the data cells built inside the loop must follow
      ' exactly the same order or values land under the wrong heading.
      ecel = New RelTabCella(erig)
      ' StileCrea comes before any access to Stile; every shaded cell in this module repeats this
      ' pair to get the light grey background that marks headings and labels.
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
        ecel.Inserisci("Name")
      Else
        ecel.Inserisci("Nome")
      End If
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ' This column holds the value of da.DatiBarriere(i), the same figure shown as sample size in
      ' the single-barrier statistics.
      ecel.Inserisci("n°")
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ' A heading is built from pieces: the symbol, a subscript, then the unit symbol for the
      ' quantity in the chosen unit system, e.g. H with subscript MAX followed by the length unit.
      ecel.Inserisci("H")
      ecel.Inserisci("MAX", RelStileTes.RelPosTesto.Pedice)
      ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ecel.Inserisci("H")
      ' The 0.95 subscript columns pair with the StatHim95, StatVel95 and StatEtr95 values written
      ' in each data row.
      ecel.Inserisci("0.95", RelStileTes.RelPosTesto.Pedice)
      ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ecel.Inserisci("V")
      ecel.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Pedice)
      ecel.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ecel.Inserisci("V")
      ecel.Inserisci("tr,0.95", RelStileTes.RelPosTesto.Pedice)
      ecel.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ecel.Inserisci("E")
      ecel.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Pedice)
      ecel.Inserisci(UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniSimbolo)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ecel.Inserisci("E")
      ecel.Inserisci("tr,0.95", RelStileTes.RelPosTesto.Pedice)
      ecel.Inserisci(UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniSimbolo)

      Dim i As Integer
      ' Barrier indices are zero-based; the number shown in the name is i + 1.
      For i = 0 To da.DatiBarriere.NumeroBarriere - 1
        ' The name comes from OriBarriera while every numeric cell comes from DatiBarriere, both
        ' read with the same index, so the two collections must be aligned barrier by barrier.
        Dim bnom As String = da.OriBarriera(i).Nome

        ' An empty or Nothing name yields only the number, e.g. "Barrier 3"; a name such as
        ' "North" yields "Barrier 3 (North)", or the Italian forms when the language is not
        ' English.
        If String.IsNullOrEmpty(bnom) Then
          If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
            bnom = String.Format("Barrier {0}", i + 1)
          Else
            bnom = String.Format("Barriera {0}", i + 1)
          End If
        Else
          If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
            bnom = String.Format("Barrier {0} ({1})", i + 1, bnom)
          Else
            bnom = String.Format("Barriera {0} ({1})", i + 1, bnom)
          End If
        End If

        erig = New RelTabRiga(etab)
        ecel = New RelTabCella(erig)
        ecel.Inserisci(bnom)
        ecel = New RelTabCella(erig)
        ' The "{0}" format writes the value through its default string form with no number
        ' formatting.
        ecel.Inserisci(String.Format("{0}", da.DatiBarriere(i)))
        ecel = New RelTabCella(erig)
        ' Values follow the header order: maximum height, 95% height, maximum speed, 95% speed,
        ' maximum energy, 95% energy, each converted to orel.UMSistema.
        ecel.Inserisci(da.DatiBarriere.MaxHim(i), UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
        ecel = New RelTabCella(erig)
        ecel.Inserisci(da.DatiBarriere.StatHim95(i), UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
        ecel = New RelTabCella(erig)
        ecel.Inserisci(da.DatiBarriere.MaxVtr(i), UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
        ecel = New RelTabCella(erig)
        ecel.Inserisci(da.DatiBarriere.StatVel95(i), UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
        ecel = New RelTabCella(erig)
        ecel.Inserisci(da.DatiBarriere.MaxEcin(i), UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)
        ecel = New RelTabCella(erig)
        ecel.Inserisci(da.DatiBarriere.StatEtr95(i), UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

      Next i

    End If

  End Sub

  ''' <summary>
  ''' Inserisce i risultati delle analisi statistiche di una barriera in una relazione.
  ''' </summary>
  ''' <param name="orel">Opzioni per la generazione delle relazione.</param>
  ''' <param name="da">Dati dell'analisi.</param>
  ''' <param name="ibar">Indice della barriera.</param>
  Public Sub RelazioneStatisticaBarriera(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal ibar As Integer)

    ' Builds a four-column table: a title row, a heading row, then minimum, maximum, mean,
    ' standard deviation and 95th percentile rows for impact height, speed and energy of barrier
    ' ibar.
    Dim uopt As OpzTesto = OpzTesto.Predefinito
    Dim estito As RelTabCella = Nothing
    Dim erig As RelTabRiga = Nothing
    ' No bounds check is made on ibar; it must be a valid index into DatiBarriere and its
    ' statistics collections.
    Dim etab As RelETabella = New RelETabella(orel.Relazione)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Statistical Analysis - Sample size = ")
    Else
      estito.Inserisci("Analisi statistica - Numerosità campione = ")
    End If
    ' The sample size is appended to the same title cell, after the label text.
    estito.Inserisci(String.Format("{0}", da.DatiBarriere(ibar)))
    ' The title cell spans all four columns: the label column plus the three value columns.
    estito.IntervalloColonne = 4

    ' An empty shaded corner cell sits above the row-label column so that the three headings line
    ' up with the value columns below.
    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Impact height ")
    Else
      estito.Inserisci("Altezza impatto ")
    End If
    ' The heading text is followed by the length unit symbol for the chosen unit system.
    estito.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Impact speed ")
    Else
      estito.Inserisci("Velocità impatto ")
    End If
    estito.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Impact enegy ")
    Else
      estito.Inserisci("Energia impatto ")
    End If
    estito.Inserisci(UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniSimbolo)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Minimum")
    Else
      estito.Inserisci("Minimo")
    End If
    estito = New RelTabCella(erig)
    ' Each statistic row has a shaded label and three values in the order height, speed, energy,
    ' read from StatHim, StatVel and StatEtr of the same barrier.
    estito.Inserisci(da.DatiBarriere.StatHim(ibar).IndiciPosizione.Minimo, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiBarriere.StatVel(ibar).IndiciPosizione.Minimo, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiBarriere.StatEtr(ibar).IndiciPosizione.Minimo, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Maximum")
    Else
      estito.Inserisci("Massimo")
    End If
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiBarriere.StatHim(ibar).IndiciPosizione.Massimo, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiBarriere.StatVel(ibar).IndiciPosizione.Massimo, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiBarriere.StatEtr(ibar).IndiciPosizione.Massimo, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Average")
    Else
      estito.Inserisci("Media")
    End If
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiBarriere.StatHim(ibar).IndiciPosizione.MediaAritmetica, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiBarriere.StatVel(ibar).IndiciPosizione.MediaAritmetica, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiBarriere.StatEtr(ibar).IndiciPosizione.MediaAritmetica, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Standard dev.")
    Else
      estito.Inserisci("Dev. standard")
    End If
    estito = New RelTabCella(erig)
    ' The standard deviation row reads the ScartoQuadraticoMedioN index from IndiciVariabilita for
    ' all three quantities.
    estito.Inserisci(da.DatiBarriere.StatHim(ibar).IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiBarriere.StatVel(ibar).IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiBarriere.StatEtr(ibar).IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("95th percentile")
    Else
      estito.Inserisci("95° percentile")
    End If
    estito = New RelTabCella(erig)
    ' The 95th percentile comes from the separate StatHim95, StatVel95 and StatEtr95 values rather
    ' than from the statistics objects; the verification tables read the same values, so this row
    ' and the design checks start from identical figures.
    estito.Inserisci(da.DatiBarriere.StatHim95(ibar), UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiBarriere.StatVel95(ibar), UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiBarriere.StatEtr95(ibar), UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

  End Sub

  ''' <summary>
  ''' Inserisce i risultati delle verifiche delle barriere in una relazione.
  ''' </summary>
  ''' <param name="orel">Opzioni per la generazione delle relazione.</param>
  ''' <param name="da">Dati dell'analisi.</param>
  ''' <param name="ibar">Indice della barriera.</param>
  ''' <param name="fsb">Fattori di sicurezza per la verifica delle barriere.</param>
  Public Sub RelazioneVerificaBarriera(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal ibar As Integer, ByVal fsb As GeoCadutaMassi3D.FsBarriere)

    ' The verification method stored on the barrier chooses the layout: MelDaEnergia factors the
    ' 95% energy directly, MelDaVelocita rebuilds the energy from factored mass and speed. Any
    ' other value inserts nothing at all, not even a message.
    If da.OriBarriera(ibar).Verifica = GeoCadutaMassi3D.VerificaBarriera.MelDaEnergia Then
      RelazioneVerificaBarrieraTipo1(orel, da, ibar, fsb)
    ElseIf da.OriBarriera(ibar).Verifica = GeoCadutaMassi3D.VerificaBarriera.MelDaVelocita Then
      RelazioneVerificaBarrieraTipo2(orel, da, ibar, fsb)
    End If

  End Sub

  ''' <summary>
  ''' Inserisce i risultati delle verifiche degli impatti in una relazione.
  ''' </summary>
  ''' <param name="orel">Opzioni per la generazione delle relazione.</param>
  ''' <param name="da">Dati dell'analisi.</param>
  ''' <param name="iter">Indice del terreno.</param>
  ''' <param name="fsi">Fattori di sicurezza per la verifica degli impatti.</param>
  ''' <param name="dtk">Dati Kar su terreno</param>
  ''' <param name="dck">Dati Kar su calcestruzzo</param>
  ''' <param name="dtb">Dati Berezan su terreno</param>
  ''' <param name="dty">Dati Young su terreno</param>
  ''' <param name="dry">Dati Young su roccia</param>
  ''' <param name="dcy">Dati Young su calcestruzzo</param>
  Public Sub RelazioneVerificaImpatti(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi,
                                               ByVal iter As Integer, ByVal fsi As GeoCadutaMassi3D.FsImpatti,
                                               ByVal dtk As GeoImpattiMassi.DatiKarTerreno, ByVal dck As GeoImpattiMassi.DatiKarCls, ByVal dtb As GeoImpattiMassi.DatiBerezanTerreno, ByVal dty As GeoImpattiMassi.DatiYoungTerreno, ByVal dry As GeoImpattiMassi.DatiYoungRoccia, ByVal dcy As GeoImpattiMassi.DatiYoungCls)

    ' Writes a three-column table of inputs, partial factors and design values for terrain group
    ' iter, then one penetration table for each active model.
    Dim uopt As UMis.OpzTesto = OpzTesto.Predefinito

    Dim etab As RelETabella = New RelETabella(orel.Relazione)
    Dim erig As RelTabRiga = Nothing
    Dim ecel As RelTabCella = Nothing

    ' The title spans three columns because every following row has exactly three cells: label
    ' with unit, symbol, value.
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.IntervalloColonne = 3
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Semiprobabilistic Analysis")
    Else
      ecel.Inserisci("Analisi semiprobabilistica")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Block's diameter ")
    Else
      ecel.Inserisci("Diametro del blocco ")
    End If
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ' The symbol column shows D with a language-dependent subscript, "avg" in English and "med"
    ' otherwise.
    ecel.Inserisci("D")
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("avg", RelStileTes.RelPosTesto.Pedice)
    Else
      ecel.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
    End If
    ecel = New RelTabCella(erig)
    ' The mean diameter comes from the CoStatDiametroMasso statistics of group iter, the same Co
    ' family that the group tables head as blocks that hit a triangle.
    ecel.Inserisci(da.DatiTriangoli.GruppoTerreno(iter).CoStatDiametroMasso.IndiciPosizione.MediaAritmetica, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Block's mass ")
    Else
      ecel.Inserisci("Massa del blocco ")
    End If
    ecel.Inserisci(UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("M")
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("avg", RelStileTes.RelPosTesto.Pedice)
    Else
      ecel.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci(da.DatiTriangoli.GruppoTerreno(iter).CoStatMassaMasso.IndiciPosizione.MediaAritmetica, UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Block's translations's speed ")
    Else
      ecel.Inserisci("Velocità traslazionale del blocco ")
    End If
    ecel.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("V")
    ecel.Inserisci("95", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ' The 95% translational speed of the blocks hitting this group, CoStatVel95, is the base for
    ' the design speed below.
    ecel.Inserisci(da.DatiTriangoli.GruppoTerreno(iter).CoStatVel95, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for topographic survey's quality")
    Else
      ecel.Inserisci("Coeff. rilievo topografia")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("rt", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ' Factors are printed with the "N2" format, two decimals with the current culture's
    ' separators, e.g. 1.2 shows as "1.20" or "1,20".
    ecel.Inserisci(String.Format("{0:N2}", fsi.GammaRt))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for the diameter of blocks")
    Else
      ecel.Inserisci("Coeff. rilievo diametro blocchi")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("db", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsi.GammaDb))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for the volume of blocks")
    Else
      ecel.Inserisci("Coeff. rilievo volume blocchi")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("vb", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsi.GammaVb))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for the unit weight of blocks")
    Else
      ecel.Inserisci("Coeff. rilievo peso di vol. blocchi")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("pb", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsi.GammaPb))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for the analysis reliability")
    Else
      ecel.Inserisci("Coeff. modello di calcolo")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("mo", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsi.GammaMo))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for the impact speed")
    Else
      ecel.Inserisci("Coeff. velocità impatto")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("vi", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsi.GammaVi))

    ' Design diameter is the mean diameter times γdb: with a mean of 0.80 and γdb = 1.25 it is
    ' 1.00. The label below shows the formula with Dmed and γdb.
    Dim diammasso As Double = da.DatiTriangoli.GruppoTerreno(iter).CoStatDiametroMasso.IndiciPosizione.MediaAritmetica * fsi.GammaDb
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.Inserisci("D")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("D")
    ecel.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("db", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(diammasso, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)

    ' Design mass multiplies the mean mass by γvb and γpb: 1400 × 1.10 × 1.05 = 1617.
    Dim massamasso As Double = da.DatiTriangoli.GruppoTerreno(iter).CoStatMassaMasso.IndiciPosizione.MediaAritmetica * fsi.GammaVb * fsi.GammaPb
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.Inserisci("M")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("M")
    ecel.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("vb", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("pb", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(massamasso, UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniNumero)

    ' Design speed applies four factors to V95: 15 × 1.05 (γrt) × 1.10 (γvb) × 1.20 (γvi) × 1.00
    ' (γmo) = 20.79. The three design values are passed unchanged to every penetration table.
    Dim vtrmasso As Double = da.DatiTriangoli.GruppoTerreno(iter).CoStatVel95 * fsi.GammaRt * fsi.GammaVb * fsi.GammaVi * fsi.GammaMo
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.Inserisci("V")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("V")
    ecel.Inserisci("95", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("rt", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("vb", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("vi", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("mo", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ' The design speed is written with RelStileTes(False, True), the style this module uses for
    ' every final design result.
    ecel.Inserisci(vtrmasso, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))

    ' Each model produces a table only when its data object is not Nothing and is Attivo; AndAlso
    ' skips the Attivo read for Nothing. An empty paragraph goes before each table to separate it
    ' from the one above.
    If dtk IsNot Nothing AndAlso dtk.Attivo Then
      Dim etes As RelEParagrafo = New RelEParagrafo(orel.Relazione)
      etes.Inserisci(String.Empty)
      ' The overload is chosen by the static type of the data object: DatiKarTerreno here,
      ' DatiKarCls for the concrete case below.
      TabellaVerificaImpattiKar(orel, da, iter, fsi, diammasso, massamasso, vtrmasso, dtk)
    End If

    If dck IsNot Nothing AndAlso dck.Attivo Then
      Dim etes As RelEParagrafo = New RelEParagrafo(orel.Relazione)
      etes.Inserisci(String.Empty)
      TabellaVerificaImpattiKar(orel, da, iter, fsi, diammasso, massamasso, vtrmasso, dck)
    End If

    If dtb IsNot Nothing AndAlso dtb.Attivo Then
      Dim etes As RelEParagrafo = New RelEParagrafo(orel.Relazione)
      etes.Inserisci(String.Empty)
      ' Tables appear in a fixed order: Kar soil, Kar concrete, Berezan soil, Young soil, Young
      ' rock, Young concrete.
      TabellaVerificaImpattiBerezan(orel, da, iter, fsi, diammasso, massamasso, vtrmasso, dtb)
    End If

    If dty IsNot Nothing AndAlso dty.Attivo Then
      Dim etes As RelEParagrafo = New RelEParagrafo(orel.Relazione)
      etes.Inserisci(String.Empty)
      ' The three Young overloads differ by data type: soil, rock and concrete.
      TabellaVerificaImpattiYoung(orel, da, iter, fsi, diammasso, massamasso, vtrmasso, dty)
    End If

    If dry IsNot Nothing AndAlso dry.Attivo Then
      Dim etes As RelEParagrafo = New RelEParagrafo(orel.Relazione)
      etes.Inserisci(String.Empty)
      TabellaVerificaImpattiYoung(orel, da, iter, fsi, diammasso, massamasso, vtrmasso, dry)
    End If

    If dcy IsNot Nothing AndAlso dcy.Attivo Then
      Dim etes As RelEParagrafo = New RelEParagrafo(orel.Relazione)
      etes.Inserisci(String.Empty)
      TabellaVerificaImpattiYoung(orel, da, iter, fsi, diammasso, massamasso, vtrmasso, dcy)
    End If

  End Sub

  ''' <summary>
  ''' Inserisce i risultati delle analisi statistiche delle sezioni in una relazione.
  ''' </summary>
  ''' <param name="orel">Opzioni per la generazione delle relazione.</param>
  ''' <param name="da">Dati dell'analisi.</param>
  Public Sub RelazioneStatisticaSezioni(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi)

    ' Same structure as the barrier summary, with five columns: name, count, and maximum height,
    ' speed and energy.
    Dim uopt As OpzTesto = OpzTesto.Predefinito

    ' With no sections a single paragraph replaces the table.
    If da.DatiSezioni.NumeroSezioni <= 0 Then
      Dim etes As RelEParagrafo = New RelEParagrafo(orel.Relazione)
      If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
        etes.Inserisci("There are no sections or calculation results are unavailable.")
      Else
        etes.Inserisci("Non sono presenti sezioni o i risultati del calcolo non sono disponibili.")
      End If
    Else
      Dim etab As RelETabella = New RelETabella(orel.Relazione)
      Dim erig As RelTabRiga = Nothing
      Dim ecel As RelTabCella = Nothing

      ' Five header cells, in the order the loop writes its values.
      erig = New RelTabRiga(etab)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
        ecel.Inserisci("Name")
      Else
        ecel.Inserisci("Nome")
      End If
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ecel.Inserisci("n°")
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ecel.Inserisci("H")
      ecel.Inserisci("MAX", RelStileTes.RelPosTesto.Pedice)
      ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ecel.Inserisci("V")
      ecel.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Pedice)
      ecel.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ecel.Inserisci("E")
      ecel.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Pedice)
      ecel.Inserisci(UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniSimbolo)

      Dim i As Integer
      For i = 0 To da.DatiSezioni.NumeroSezioni - 1
        ' Unlike barriers, the section name and its numbers are both read from the same
        ' DatiSezioni entry.
        Dim snom As String = da.DatiSezioni(i).Nome

        ' Naming rule: "Section 2" for an empty name, "Section 2 (Crest)" when a name is set, with
        ' Italian equivalents otherwise.
        If String.IsNullOrEmpty(snom) Then
          If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
            snom = String.Format("Section {0}", i + 1)
          Else
            snom = String.Format("Sezione {0}", i + 1)
          End If
        Else
          If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
            snom = String.Format("Section {0} ({1})", i + 1, snom)
          Else
            snom = String.Format("Sezione {0} ({1})", i + 1, snom)
          End If
        End If

        erig = New RelTabRiga(etab)
        ecel = New RelTabCella(erig)
        ecel.Inserisci(snom)
        ecel = New RelTabCella(erig)
        ' NumTr is the count also shown as sample size in the single-section table.
        ecel.Inserisci(String.Format("{0}", da.DatiSezioni(i).NumTr))
        ecel = New RelTabCella(erig)
        ' Values follow the header: MaxHpr as the maximum height, then MaxVtr and MaxEcin.
        ecel.Inserisci(da.DatiSezioni(i).MaxHpr, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
        ecel = New RelTabCella(erig)
        ecel.Inserisci(da.DatiSezioni(i).MaxVtr, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
        ecel = New RelTabCella(erig)
        ecel.Inserisci(da.DatiSezioni(i).MaxEcin, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

      Next i

    End If

  End Sub

  ''' <summary>
  ''' Inserisce i risultati delle analisi statistiche di una sezione in una relazione.
  ''' </summary>
  ''' <param name="orel">Opzioni per la generazione delle relazione.</param>
  ''' <param name="da">Dati dell'analisi.</param>
  ''' <param name="isez">Indice della sezione.</param>
  Public Sub RelazioneStatisticaSezione(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal isez As Integer)

    ' Four-column table for section isez: title with sample size, heading row, then five statistic
    ' rows of height over profile, translational speed and energy.
    Dim uopt As OpzTesto = OpzTesto.Predefinito
    Dim estito As RelTabCella = Nothing
    Dim erig As RelTabRiga = Nothing
    ' No bounds check on isez; it must be a valid index into DatiSezioni.
    Dim etab As RelETabella = New RelETabella(orel.Relazione)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Statistic analysis - Sample size = ")
    Else
      estito.Inserisci("Analisi statistica - Numerosità campione = ")
    End If
    ' The sample size written here is NumTr of the section.
    estito.Inserisci(String.Format("{0}", da.DatiSezioni(isez).NumTr))
    ' The title cell spans the label column plus the three value columns.
    estito.IntervalloColonne = 4

    erig = New RelTabRiga(etab)
    ' Empty shaded corner cell aligning the headings with the value columns.
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Height over the profile ")
    Else
      estito.Inserisci("Quota sul profilo ")
    End If
    estito.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Translational speed ")
    Else
      estito.Inserisci("Velocità traslazionale ")
    End If
    estito.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Translational energy ")
    Else
      estito.Inserisci("Energia traslazionale ")
    End If
    estito.Inserisci(UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniSimbolo)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Mininmum")
    Else
      estito.Inserisci("Minimo")
    End If
    estito = New RelTabCella(erig)
    ' Statistic rows read StatHpr, StatVel and StatEtr of the same section, in the heading order.
    estito.Inserisci(da.DatiSezioni(isez).StatHpr.IndiciPosizione.Minimo, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiSezioni(isez).StatVel.IndiciPosizione.Minimo, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiSezioni(isez).StatEtr.IndiciPosizione.Minimo, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Maximum")
    Else
      estito.Inserisci("Massimo")
    End If
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiSezioni(isez).StatHpr.IndiciPosizione.Massimo, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiSezioni(isez).StatVel.IndiciPosizione.Massimo, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiSezioni(isez).StatEtr.IndiciPosizione.Massimo, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Average")
    Else
      estito.Inserisci("Media")
    End If
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiSezioni(isez).StatHpr.IndiciPosizione.MediaAritmetica, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiSezioni(isez).StatVel.IndiciPosizione.MediaAritmetica, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiSezioni(isez).StatEtr.IndiciPosizione.MediaAritmetica, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Standard dev.")
    Else
      estito.Inserisci("Dev. standard")
    End If
    estito = New RelTabCella(erig)
    ' Standard deviation uses ScartoQuadraticoMedioN for all three columns.
    estito.Inserisci(da.DatiSezioni(isez).StatHpr.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiSezioni(isez).StatVel.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiSezioni(isez).StatEtr.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("95th percentile")
    Else
      estito.Inserisci("95° percentile")
    End If
    estito = New RelTabCella(erig)
    ' Percentiles come from the dedicated StatHpr95, StatVel95 and StatEtr95 values.
    estito.Inserisci(da.DatiSezioni(isez).StatHpr95, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiSezioni(isez).StatVel95, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiSezioni(isez).StatEtr95, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

  End Sub

  ''' <summary>
  ''' Inserisce i risultati delle analisi statistiche dei gruppi di triangoli in una relazione.
  ''' </summary>
  ''' <param name="orel">Opzioni per la generazione delle relazione.</param>
  ''' <param name="da">Dati dell'analisi.</param>
  ''' <param name="ilt">
  ''' Indici dei terreni nei quali stampare il risultato; se impostato ad 'Nothing' allora vengono presi in considerazione tutti i 
  ''' terreni.
  ''' </param>
  Public Sub RelazioneStatisticaGruppiTerreno(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal ilt As IList(Of Integer))

    ' Writes a nine-column summary for the terrain groups listed in ilt, or for all groups when
    ' ilt is Nothing.
    Dim uopt As OpzTesto = OpzTesto.Predefinito

    ' ilt is ByVal, so replacing it with a new full list affects only this call; the caller's
    ' variable stays Nothing.
    If ilt Is Nothing Then
      'Compongo la scala
      ilt = New List(Of Integer)

      Dim i As Integer
      ' The built list holds every index from 0 to NumeroGruppiTerreno - 1; with zero groups it
      ' stays empty.
      For i = 0 To da.DatiTriangoli.NumeroGruppiTerreno - 1
        ilt.Add(i)
      Next i
    End If

    ' The message appears both when there are no groups and when an empty list is passed in, so a
    ' table is built only when there is something to list.
    If da.DatiTriangoli.NumeroGruppiTerreno <= 0 OrElse ilt.Count <= 0 Then
      Dim etes As RelEParagrafo = New RelEParagrafo(orel.Relazione)
      If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
        etes.Inserisci("There are no sets of triangles or calculation results are unavailable.")
      Else
        etes.Inserisci("Non sono presenti gruppi di triangoli o i risultati del calcolo non sono disponibili.")
      End If
    Else
      Dim etab As RelETabella = New RelETabella(orel.Relazione)
      Dim erig As RelTabRiga = Nothing
      Dim ecel As RelTabCella = Nothing

      erig = New RelTabRiga(etab)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
        ' The title row explains that the first block of columns counts every block passing a
        ' triangle and the second only the blocks that hit one.
        ecel.Inserisci("Max values - all intercepted blocks (fly over, hit or come to rest on a triangle) / only blocks that hit a triangle")
      Else
        ecel.Inserisci("Valori massimi - tutti i massi che transitano (sorvolano, colpiscono o si fermano) / solo i massi che colpiscono")
      End If
      ' The title spans nine columns, one for each header cell below.
      ecel.IntervalloColonne = 9

      'Riga 1
      erig = New RelTabRiga(etab)
      ' Headers: name; transit count, max height, max speed, max energy for all blocks; hit count,
      ' max speed, max energy for hitting blocks; stop count. The nine data cells in the loop
      ' follow this order.
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
        ecel.Inserisci("Name")
      Else
        ecel.Inserisci("Nome")
      End If
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ecel.Inserisci("n°")
      ' Count columns use n° with a subscript naming the population; the hit and stop subscripts
      ' change with the language.
      ecel.Inserisci("tra", RelStileTes.RelPosTesto.Pedice)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ecel.Inserisci("H")
      ecel.Inserisci("MAX", RelStileTes.RelPosTesto.Pedice)
      ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ecel.Inserisci("V")
      ecel.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Pedice)
      ecel.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ecel.Inserisci("E")
      ecel.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Pedice)
      ecel.Inserisci(UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniSimbolo)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
        ecel.Inserisci("n°")
        ecel.Inserisci("hit", RelStileTes.RelPosTesto.Pedice)
      Else
        ecel.Inserisci("n°")
        ecel.Inserisci("col", RelStileTes.RelPosTesto.Pedice)
      End If
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ecel.Inserisci("V")
      ecel.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Pedice)
      ecel.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      ecel.Inserisci("E")
      ecel.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Pedice)
      ecel.Inserisci(UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniSimbolo)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
        ecel.Inserisci("n°")
        ecel.Inserisci("stp", RelStileTes.RelPosTesto.Pedice)
      Else
        ecel.Inserisci("n°")
        ecel.Inserisci("fer", RelStileTes.RelPosTesto.Pedice)
      End If

      Dim i As Integer
      For i = 0 To ilt.Count - 1
        ' Only groups for which da.DatiGeometria(index) is greater than zero get a row; the others
        ' are skipped without notice, so the table can end with headers only.
        If da.DatiGeometria(ilt(i)) > 0 Then
          ' The name is read through the default indexer of da, using the group index from ilt.
          Dim gtnom As String = da(ilt(i)).Nome

          If String.IsNullOrEmpty(gtnom) Then
            If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
              ' The number shown is the group's own index plus one, not its position in ilt: for
              ' ilt = {2, 5} the rows read "Set 3" and "Set 6".
              gtnom = String.Format("Set {0}", ilt(i) + 1)
            Else
              gtnom = String.Format("Gruppo {0}", ilt(i) + 1)
            End If
          Else
            If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
              gtnom = String.Format("Set {0} ({1})", ilt(i) + 1, gtnom)
            Else
              gtnom = String.Format("Gruppo {0} ({1})", ilt(i) + 1, gtnom)
            End If
          End If

          erig = New RelTabRiga(etab)
          ecel = New RelTabCella(erig)
          ecel.Inserisci(gtnom)
          ecel = New RelTabCella(erig)
          ' Counts are written with plain "{0}" formatting: NumTr for transits here, NumCo and
          ' NumFe further on.
          ecel.Inserisci(String.Format("{0}", da.DatiTriangoli.GruppoTerreno(ilt(i)).NumTr))
          ecel = New RelTabCella(erig)
          ' Tr values cover all intercepted blocks; the Co values further on cover only blocks
          ' that hit.
          ecel.Inserisci(da.DatiTriangoli.GruppoTerreno(ilt(i)).TrMaxHpr, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
          ecel = New RelTabCella(erig)
          ecel.Inserisci(da.DatiTriangoli.GruppoTerreno(ilt(i)).TrMaxVtr, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
          ecel = New RelTabCella(erig)
          ecel.Inserisci(da.DatiTriangoli.GruppoTerreno(ilt(i)).TrMaxEcin, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)
          ecel = New RelTabCella(erig)
          ecel.Inserisci(String.Format("{0}", da.DatiTriangoli.GruppoTerreno(ilt(i)).NumCo))
          ecel = New RelTabCella(erig)
          ecel.Inserisci(da.DatiTriangoli.GruppoTerreno(ilt(i)).CoMaxVtr, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
          ecel = New RelTabCella(erig)
          ecel.Inserisci(da.DatiTriangoli.GruppoTerreno(ilt(i)).CoMaxEcin, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)
          ecel = New RelTabCella(erig)
          ecel.Inserisci(String.Format("{0}", da.DatiTriangoli.GruppoTerreno(ilt(i)).NumFe))

        End If

      Next i

    End If

  End Sub

  ''' <summary>
  ''' Inserisce i risultati delle analisi statistiche di un gruppo di triangoli in una relazione.
  ''' </summary>
  ''' <param name="orel">Opzioni per la generazione delle relazione.</param>
  ''' <param name="da">Dati dell'analisi.</param>
  ''' <param name="igt">Indice del gruppo di triangoli.</param>
  Public Sub RelazioneStatisticaGruppoTerreno(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal igt As Integer)

    ' Six-column table for group igt: title, a row with two sample sizes, a heading row, then five
    ' statistic rows over three Tr and two Co quantities.
    Dim uopt As OpzTesto = OpzTesto.Predefinito
    Dim estito As RelTabCella = Nothing
    Dim erig As RelTabRiga = Nothing
    ' No bounds check on igt; it must be a valid index into GruppoTerreno.
    Dim etab As RelETabella = New RelETabella(orel.Relazione)

    'Riga 1
    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Statistic analysis - all intercepted blocks (fly over, hit or come to rest on a triangle) / only blocks that hit a triangle")
    Else
      estito.Inserisci("Analisi statistica - tutti i massi che transitano (sorvolano, colpiscono o si fermano) / solo i massi che colpiscono")
    End If
    ' The title spans all six columns.
    estito.IntervalloColonne = 6

    'Riga 2
    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Sample size = ")
    Else
      estito.Inserisci("Numerosità campione = ")
    End If
    ' The first sample size, NumTr, belongs to all intercepted blocks.
    estito.Inserisci(String.Format("{0}", da.DatiTriangoli.GruppoTerreno(igt).NumTr))
    ' Spanning four columns covers the label column and the three Tr columns, so this count sits
    ' over the data it describes.
    estito.IntervalloColonne = 4
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Sample size = ")
    Else
      estito.Inserisci("Numerosità campione = ")
    End If
    ' The second sample size, NumCo, counts only the hitting blocks.
    estito.Inserisci(String.Format("{0}", da.DatiTriangoli.GruppoTerreno(igt).NumCo))
    ' Spanning two columns covers the two Co columns; 4 + 2 gives the six columns of the table.
    estito.IntervalloColonne = 2

    'Riga 3
    erig = New RelTabRiga(etab)
    ' Empty shaded corner cell above the row labels.
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Height over slope profile ")
    Else
      estito.Inserisci("Quota sul profilo ")
    End If
    estito.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Translational speed ")
    Else
      estito.Inserisci("Velocità traslazionale ")
    End If
    estito.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Translational energy ")
    Else
      estito.Inserisci("Energia traslazionale ")
    End If
    estito.Inserisci(UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniSimbolo)
    ' The last two headings repeat speed and energy for the Co columns; there is no height column
    ' for hitting blocks.
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Translational speed ")
    Else
      estito.Inserisci("Velocità traslazionale ")
    End If
    estito.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Translational energy ")
    Else
      estito.Inserisci("Energia traslazionale ")
    End If
    estito.Inserisci(UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniSimbolo)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Minimum")
    Else
      estito.Inserisci("Minimo")
    End If
    estito = New RelTabCella(erig)
    ' Each statistic row writes TrStatHpr, TrStatVel, TrStatEtr, then CoStatVel and CoStatEtr,
    ' matching the heading order.
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).TrStatHpr.IndiciPosizione.Minimo, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).TrStatVel.IndiciPosizione.Minimo, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).TrStatEtr.IndiciPosizione.Minimo, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).CoStatVel.IndiciPosizione.Minimo, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).CoStatEtr.IndiciPosizione.Minimo, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Maximum")
    Else
      estito.Inserisci("Massimo")
    End If
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).TrStatHpr.IndiciPosizione.Massimo, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).TrStatVel.IndiciPosizione.Massimo, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).TrStatEtr.IndiciPosizione.Massimo, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).CoStatVel.IndiciPosizione.Massimo, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).CoStatEtr.IndiciPosizione.Massimo, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Average")
    Else
      estito.Inserisci("Media")
    End If
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).TrStatHpr.IndiciPosizione.MediaAritmetica, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).TrStatVel.IndiciPosizione.MediaAritmetica, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).TrStatEtr.IndiciPosizione.MediaAritmetica, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).CoStatVel.IndiciPosizione.MediaAritmetica, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).CoStatEtr.IndiciPosizione.MediaAritmetica, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("Standard dev.")
    Else
      estito.Inserisci("Dev. standard")
    End If
    estito = New RelTabCella(erig)
    ' Standard deviation uses ScartoQuadraticoMedioN throughout.
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).TrStatHpr.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).TrStatVel.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).TrStatEtr.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).CoStatVel.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).CoStatEtr.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    estito = New RelTabCella(erig)
    estito.StileCrea()
    estito.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      estito.Inserisci("95th percentile")
    Else
      estito.Inserisci("95° percentile")
    End If
    estito = New RelTabCella(erig)
    ' Percentile values come from the dedicated 95 fields; CoStatVel95 is the same value used as
    ' V95 in the impact verification.
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).TrStatHpr95, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).TrStatVel95, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).TrStatEtr95, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).CoStatVel95, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)
    estito = New RelTabCella(erig)
    estito.Inserisci(da.DatiTriangoli.GruppoTerreno(igt).CoStatEtr95, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

  End Sub

#End Region

#Region "Funzioni di ausilio"

  ''' <summary>
  ''' Energy-based barrier check: shows the inputs and the factors γrt, γdb, γvb, γmo and γei,
  ''' derives design diameter, impact height and energy, then adds the comparison table.
  ''' </summary>
  Private Sub RelazioneVerificaBarrieraTipo1(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal ibar As Integer, ByVal fsb As GeoCadutaMassi3D.FsBarriere)
    Dim uopt As UMis.OpzTesto = OpzTesto.Predefinito

    ' Three columns: label with unit, symbol or formula, value.
    Dim etab As RelETabella = New RelETabella(orel.Relazione)
    Dim erig As RelTabRiga = Nothing
    Dim ecel As RelTabCella = Nothing

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.IntervalloColonne = 3
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Semiprobabilistic Analysis")
    Else
      ecel.Inserisci("Analisi semiprobabilistica")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Blocks diameter ")
    Else
      ecel.Inserisci("Diametro del blocco ")
    End If
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("D")
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("avg", RelStileTes.RelPosTesto.Pedice)
    Else
      ecel.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
    End If
    ecel = New RelTabCella(erig)
    ' Block statistics here come from DatiBarriere for barrier ibar, not from the terrain groups.
    ecel.Inserisci(da.DatiBarriere.StatDiametroMasso(ibar).IndiciPosizione.MediaAritmetica, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Block's mass ")
    Else
      ecel.Inserisci("Massa del blocco ")
    End If
    ecel.Inserisci(UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("M")
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("avg", RelStileTes.RelPosTesto.Pedice)
    Else
      ecel.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci(da.DatiBarriere.StatMassaMasso(ibar).IndiciPosizione.MediaAritmetica, UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Block's translational energy ")
    Else
      ecel.Inserisci("Energia traslazionale del blocco ")
    End If
    ecel.Inserisci(UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("E")
    ecel.Inserisci("95", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ' E95 is the StatEtr95 value also shown in the barrier statistics table.
    ecel.Inserisci(da.DatiBarriere.StatEtr95(ibar), UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Height of impact ")
    Else
      ecel.Inserisci("Altezza di impatto ")
    End If
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("H")
    ecel.Inserisci("95", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ' H95 is StatHim95 of the barrier.
    ecel.Inserisci(da.DatiBarriere.StatHim95(ibar), UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for topographic survey's quality")
    Else
      ecel.Inserisci("Coeff. rilievo topografia")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("rt", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ' γpb has no row in this variant because the mass is not rebuilt; the energy is factored
    ' directly.
    ecel.Inserisci(String.Format("{0:N2}", fsb.GammaRt))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for the diameter of blocks")
    Else
      ecel.Inserisci("Coeff. rilievo diametro blocchi")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("db", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsb.GammaDb))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for the volume of blocks")
    Else
      ecel.Inserisci("Coeff. rilievo volume blocchi")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("vb", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsb.GammaVb))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for the analysis reliability")
    Else
      ecel.Inserisci("Coeff. modello di calcolo")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("mo", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsb.GammaMo))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for the impact energy")
    Else
      ecel.Inserisci("Coeff. energia impatto")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("ei", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsb.GammaEi))

    ' Design diameter: mean diameter times γdb, e.g. 0.80 × 1.25 = 1.00.
    Dim diammasso As Double = da.DatiBarriere.StatDiametroMasso(ibar).IndiciPosizione.MediaAritmetica * fsb.GammaDb
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.Inserisci("D")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("D")
    ecel.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("db", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(diammasso, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)

    ' Design impact height adds half the design diameter to the factored H95: with H95 = 2.00, γrt
    ' = 1.02, γmo = 1.00 and Dd = 1.20 it is 2.04 + 0.60 = 2.64.
    Dim hidd As Double = da.DatiBarriere.StatHim95(ibar) * fsb.GammaRt * fsb.GammaMo + 0.5 * diammasso
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.Inserisci("H")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("H")
    ecel.Inserisci("95", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("rt", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("mo", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" + ")
    ' The formula is written in pieces so that subscripts and Greek symbols can take their own
    ' styles.
    ecel.Inserisci("0.5 D")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(hidd, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))

    ' Design energy applies four factors to E95: 500 × 1.02 (γrt) × 1.10 (γvb) × 1.20 (γei) × 1.00
    ' (γmo) = 673.2.
    Dim eind As Double = da.DatiBarriere.StatEtr95(ibar) * fsb.GammaRt * fsb.GammaVb * fsb.GammaEi * fsb.GammaMo
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.Inserisci("E")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("E")
    ecel.Inserisci("95", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("rt", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("vb", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("ei", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("mo", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(eind, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))

    ' An empty paragraph separates this table from the comparison table that follows.
    Dim etes As RelEParagrafo = New RelEParagrafo(orel.Relazione)
    etes.Inserisci(String.Empty)

    ' The design height and energy become the demands checked against the barrier's reduced
    ' nominal values.
    TabellaVerificaBarriera(orel, da, ibar, fsb, hidd, eind)

  End Sub

  ''' <summary>
  ''' Speed-based barrier check: like the energy variant, but the design energy is rebuilt from
  ''' factored mass and speed, so γpb is also listed.
  ''' </summary>
  Private Sub RelazioneVerificaBarrieraTipo2(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal ibar As Integer, ByVal fsb As GeoCadutaMassi3D.FsBarriere)
    Dim uopt As UMis.OpzTesto = OpzTesto.Predefinito

    Dim etab As RelETabella = New RelETabella(orel.Relazione)
    Dim erig As RelTabRiga = Nothing
    Dim ecel As RelTabCella = Nothing

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.IntervalloColonne = 3
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Semiprobabilistic Analysis")
    Else
      ecel.Inserisci("Analisi semiprobabilistica")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Blocks diameter ")
    Else
      ecel.Inserisci("Diametro del blocco ")
    End If
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("D")
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("avg", RelStileTes.RelPosTesto.Pedice)
    Else
      ecel.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci(da.DatiBarriere.StatDiametroMasso(ibar).IndiciPosizione.MediaAritmetica, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Block's mass ")
    Else
      ecel.Inserisci("Massa del blocco ")
    End If
    ecel.Inserisci(UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("M")
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("avg", RelStileTes.RelPosTesto.Pedice)
    Else
      ecel.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci(da.DatiBarriere.StatMassaMasso(ibar).IndiciPosizione.MediaAritmetica, UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Block's speed ")
    Else
      ecel.Inserisci("Velocità del blocco ")
    End If
    ecel.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("V")
    ecel.Inserisci("95", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ' The base speed is StatVel95 of the barrier.
    ecel.Inserisci(da.DatiBarriere.StatVel95(ibar), UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Height of impact ")
    Else
      ecel.Inserisci("Altezza di impatto ")
    End If
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("H")
    ecel.Inserisci("95", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(da.DatiBarriere.StatHim95(ibar), UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for topographic survey's quality")
    Else
      ecel.Inserisci("Coeff. rilievo topografia")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("rt", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsb.GammaRt))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for the diameter of blocks")
    Else
      ecel.Inserisci("Coeff. rilievo diametro blocchi")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("db", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsb.GammaDb))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for the volume of blocks")
    Else
      ecel.Inserisci("Coeff. rilievo volume blocchi")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("vb", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsb.GammaVb))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for the unit weight of blocks")
    Else
      ecel.Inserisci("Coeff. rilievo peso di vol. blocchi")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("pb", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ' γpb is shown here because it enters the design mass.
    ecel.Inserisci(String.Format("{0:N2}", fsb.GammaPb))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for the analysis reliability")
    Else
      ecel.Inserisci("Coeff. modello di calcolo")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("mo", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsb.GammaMo))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for the impact energy")
    Else
      ecel.Inserisci("Coeff. energia impatto")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("ei", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsb.GammaEi))

    ' Design diameter as in the energy variant: mean diameter times γdb.
    Dim diammasso As Double = da.DatiBarriere.StatDiametroMasso(ibar).IndiciPosizione.MediaAritmetica * fsb.GammaDb
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.Inserisci("D")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("D")
    ecel.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("db", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(diammasso, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)

    ' Design mass is the mean mass times γvb and γpb, e.g. 1000 × 1.10 × 1.05 = 1155.
    Dim massamasso As Double = da.DatiBarriere.StatMassaMasso(ibar).IndiciPosizione.MediaAritmetica * fsb.GammaVb * fsb.GammaPb
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.Inserisci("M")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("M")
    ecel.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("vb", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("pb", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(massamasso, UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniNumero)

    ' Design speed applies only γrt and γmo, unlike the impact verification which also applies γvb
    ' and γvi: 20 × 1.02 × 1.00 = 20.4.
    Dim veldd As Double = da.DatiBarriere.StatVel95(ibar) * fsb.GammaRt * fsb.GammaMo
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.Inserisci("V")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("V")
    ecel.Inserisci("95", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("rt", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("mo", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(veldd, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)

    ' Design impact height uses the same formula as the energy variant.
    Dim hidd As Double = da.DatiBarriere.StatHim95(ibar) * fsb.GammaRt * fsb.GammaMo + 0.5 * diammasso
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.Inserisci("H")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("H")
    ecel.Inserisci("95", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("rt", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("mo", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" + ")
    ecel.Inserisci("0.5 D")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(hidd, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))

    ' The speed is divided by 100 before squaring, then the half mass-times-square is multiplied
    ' by γei: with Md = 1000, Vd = 2000 and γei = 1.20, (2000 / 100)² = 400, 0.5 × 1000 × 400 =
    ' 200000, × 1.20 = 240000.
    Dim eind As Double = (0.5 * massamasso * (veldd / 100) * (veldd / 100)) * fsb.GammaEi
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.Inserisci("E")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("0.5 M")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(" ")
    ecel.Inserisci("V")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci("2", RelStileTes.RelPosTesto.Apice)
    ecel.Inserisci(" ")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("ei", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(eind, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))

    ' Spacer paragraph before the comparison table.
    Dim etes As RelEParagrafo = New RelEParagrafo(orel.Relazione)
    etes.Inserisci(String.Empty)

    TabellaVerificaBarriera(orel, da, ibar, fsb, hidd, eind)

  End Sub

  ''' <summary>
  ''' Compares the barrier's nominal height and MEL, each divided by its factor, with the design
  ''' height and energy received from either verification variant.
  ''' </summary>
  Private Sub TabellaVerificaBarriera(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal ibar As Integer, ByVal fsb As GeoCadutaMassi3D.FsBarriere, ByVal hi_d As Double, ByVal ene_d As Double)

    Dim uopt As UMis.OpzTesto = OpzTesto.Predefinito

    Dim etab As RelETabella = New RelETabella(orel.Relazione)
    Dim erig As RelTabRiga = Nothing
    Dim ecel As RelTabCella = Nothing

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.IntervalloColonne = 3
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Barrier's verification")
    Else
      ecel.Inserisci("Verifica barriera")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Barrier's nominal height ")
    Else
      ecel.Inserisci("Altezza nominale barriera ")
    End If
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("H")
    ecel.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ' Nominal height and MEL come from OriBarriera, the same source as the barrier name and
    ' verification type.
    ecel.Inserisci(da.OriBarriera(ibar).AltezzaNominale, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Barrier's nominal capacity ")
    Else
      ecel.Inserisci("Resistenza nominale barriera ")
    End If
    ecel.Inserisci(UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("MEL")
    ecel.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(da.OriBarriera(ibar).Tipologia.Mel, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for barrier's height")
    Else
      ecel.Inserisci("Coeff. altezza barriera")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("ba", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsb.GammaBa))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Partial factor for barrier's capacity")
    Else
      ecel.Inserisci("Coeff. resistenza barriera")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("br", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", fsb.GammaBr))

    ' Reduced height is nominal height over γba, e.g. 5.00 / 1.50 = 3.33. Being Double arithmetic,
    ' a zero γba gives infinity rather than an exception.
    Dim privab_hi As Double = da.OriBarriera(ibar).AltezzaNominale / fsb.GammaBa
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.Inserisci("H")
    ecel.Inserisci("b,d", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("H")
    ecel.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci("/")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("ba", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(privab_hi, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))
    ' The check passes when the reduced value is at least the demand, so a tie passes and is
    ' printed with ">". One cell holds the reduced value, the comparison sign, the demand and the
    ' verdict, e.g. 3.33 > 2.64 OK.
    If privab_hi >= hi_d Then
      ecel.Inserisci(">", New RelStileTes(False, True))
      ecel.Inserisci(hi_d, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))
      ecel.Inserisci(" ")
      ' The verdict word is coloured: OK in dark green, NO in red.
      ecel.Inserisci("OK", New RelStileTes(Color.DarkGreen, False, True))
    Else
      ecel.Inserisci("<", New RelStileTes(False, True))
      ecel.Inserisci(hi_d, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))
      ecel.Inserisci(" ")
      ecel.Inserisci("NO", New RelStileTes(Color.Red, False, True))
    End If

    ' Reduced capacity is MEL over γbr, e.g. 1000 / 1.20 = 833.3, which passes against a demand of
    ' 673.2.
    Dim privab_eb As Double = da.OriBarriera(ibar).Tipologia.Mel / fsb.GammaBr
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.Inserisci("MEL")
    ecel.Inserisci("b,d", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci(UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("MEL")
    ecel.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
    ecel.Inserisci("/")
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel.Inserisci("br", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(privab_eb, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))
    If privab_eb >= ene_d Then
      ecel.Inserisci(">", New RelStileTes(False, True))
      ecel.Inserisci(ene_d, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))
      ecel.Inserisci(" ")
      ecel.Inserisci("OK", New RelStileTes(Color.DarkGreen, False, True))
    Else
      ecel.Inserisci("<", New RelStileTes(False, True))
      ecel.Inserisci(ene_d, UMisGrandezza.Energia, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))
      ecel.Inserisci(" ")
      ecel.Inserisci("NO", New RelStileTes(Color.Red, False, True))
    End If

  End Sub

  ''' <summary>
  ''' Kar table for soil: repeats the design diameter, mass and speed received from the caller,
  ''' lists the model inputs and writes the depth from Geo.KarPenetrazioneTerreno.
  ''' </summary>
  Private Sub TabellaVerificaImpattiKar(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal ibar As Integer, ByVal fsi As GeoCadutaMassi3D.FsImpatti,
                                        ByVal di_ma_d As Double, ByVal ma_ma_d As Double, ByVal vel_d As Double,
                                        ByVal dt As GeoImpattiMassi.DatiKarTerreno)

    Dim uopt As UMis.OpzTesto = OpzTesto.Predefinito

    ' Three columns, as in the verification table that precedes it.
    Dim etab As RelETabella = New RelETabella(orel.Relazione)
    Dim erig As RelTabRiga = Nothing
    Dim ecel As RelTabCella = Nothing

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.IntervalloColonne = 3
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Prediction of the penetration depth")
    Else
      ecel.Inserisci("Calcolo profondità di infissione in seguito agli impatti")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Method of analysis")
    Else
      ecel.Inserisci("Metodo di calcolo")
    End If
    ecel = New RelTabCella(erig)
    ' The second and third cells of this row name the method and the material it applies to.
    ecel.Inserisci("Kar (1978)")
    ecel = New RelTabCella(erig)
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("(soil, gabion)")
    Else
      ecel.Inserisci("(terra, gabbionate)")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Diameter")
    Else
      ecel.Inserisci("Diametro")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("D")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ' Design values are shown exactly as received, so they match the rows of the
    ' semi-probabilistic table.
    ecel.Inserisci(di_ma_d, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Mass")
    Else
      ecel.Inserisci("Massa")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("M")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(ma_ma_d, UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Speed")
    Else
      ecel.Inserisci("Velocità")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("V")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(vel_d, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Shape factor")
    Else
      ecel.Inserisci("Fattore di forma")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("n")
    ecel = New RelTabCella(erig)
    ' The shape factor n is plain text with two decimals; E and Y are converted to the chosen
    ' pressure unit.
    ecel.Inserisci(String.Format("{0:N2}", dt.N))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Block's modulus of elasticity")
    Else
      ecel.Inserisci("Modulo elastico masso")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Pressione, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("E")
    ecel = New RelTabCella(erig)
    ecel.Inserisci(dt.E, UMisGrandezza.Pressione, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Soil's unconfined compressive strength")
    Else
      ecel.Inserisci("Resistenza a compr. semplice terreno")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Pressione, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("Y")
    ecel = New RelTabCella(erig)
    ecel.Inserisci(dt.Y, UMisGrandezza.Pressione, orel.UMSistema, uopt.OpzioniNumero)

    ' dt.Es also feeds the calculation although it has no row in this table; the result is written
    ' in the design-result style.
    Dim penet As Double = Geo.KarPenetrazioneTerreno(di_ma_d, ma_ma_d, vel_d, dt.E, dt.Es, dt.N, dt.Y)
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Penetration depth")
    Else
      ecel.Inserisci("Approfondimento")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("Z")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(penet, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))

  End Sub

  ''' <summary>
  ''' Kar table for concrete: same layout as the soil version, with concrete labels and
  ''' Geo.KarPenetrazioneCls for the depth.
  ''' </summary>
  Private Sub TabellaVerificaImpattiKar(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal ibar As Integer, ByVal fsi As GeoCadutaMassi3D.FsImpatti,
                                        ByVal di_ma_d As Double, ByVal ma_ma_d As Double, ByVal vel_d As Double,
                                        ByVal dt As GeoImpattiMassi.DatiKarCls)

    Dim uopt As UMis.OpzTesto = OpzTesto.Predefinito

    Dim etab As RelETabella = New RelETabella(orel.Relazione)
    Dim erig As RelTabRiga = Nothing
    Dim ecel As RelTabCella = Nothing

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.IntervalloColonne = 3
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Prediction of the penetration depth")
    Else
      ecel.Inserisci("Calcolo profondità di infissione in seguito agli impatti")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Method of analysis")
    Else
      ecel.Inserisci("Metodo di calcolo")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("Kar (1978)")
    ecel = New RelTabCella(erig)
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("(concrete)")
    Else
      ecel.Inserisci("(cls)")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Diameter")
    Else
      ecel.Inserisci("Diametro")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("D")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(di_ma_d, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Mass")
    Else
      ecel.Inserisci("Massa")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("M")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(ma_ma_d, UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Speed")
    Else
      ecel.Inserisci("Velocità")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("V")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(vel_d, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Shape factor")
    Else
      ecel.Inserisci("Fattore di forma")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("n")
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", dt.N))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Block's modulus of elasticity")
    Else
      ecel.Inserisci("Modulo elastico masso")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Pressione, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("E")
    ecel = New RelTabCella(erig)
    ecel.Inserisci(dt.E, UMisGrandezza.Pressione, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Concrete's unconfined compressive strength")
    Else
      ecel.Inserisci("Resistenza a compr. semplice cls")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Pressione, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("Y")
    ecel = New RelTabCella(erig)
    ecel.Inserisci(dt.Y, UMisGrandezza.Pressione, orel.UMSistema, uopt.OpzioniNumero)

    ' As for soil, dt.Es is passed to the calculation without being listed.
    Dim penet As Double = Geo.KarPenetrazioneCls(di_ma_d, ma_ma_d, vel_d, dt.E, dt.Es, dt.N, dt.Y)
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Penetration depth")
    Else
      ecel.Inserisci("Approfondimento")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("Z")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(penet, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))

  End Sub

  ''' <summary>
  ''' Berezan table for soil: design inputs, shape factor ξ and γ factor, then the depth from
  ''' Geo.BerezanPenetrazioneTerreno.
  ''' </summary>
  Private Sub TabellaVerificaImpattiBerezan(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal ibar As Integer, ByVal fsi As GeoCadutaMassi3D.FsImpatti,
                                        ByVal di_ma_d As Double, ByVal ma_ma_d As Double, ByVal vel_d As Double,
                                        ByVal dt As GeoImpattiMassi.DatiBerezanTerreno)

    Dim uopt As UMis.OpzTesto = OpzTesto.Predefinito

    Dim etab As RelETabella = New RelETabella(orel.Relazione)
    Dim erig As RelTabRiga = Nothing
    Dim ecel As RelTabCella = Nothing

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.IntervalloColonne = 3
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Prediction of the penetration depth")
    Else
      ecel.Inserisci("Calcolo profondità di infissione in seguito agli impatti")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Method of analysis")
    Else
      ecel.Inserisci("Metodo di calcolo")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("Berezan (1912) & Balagansky e Merzhiewsky (2004)")
    ecel = New RelTabCella(erig)
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("(soil)")
    Else
      ecel.Inserisci("(terreni)")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Diameter")
    Else
      ecel.Inserisci("Diametro")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("D")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(di_ma_d, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Mass")
    Else
      ecel.Inserisci("Massa")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("M")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(ma_ma_d, UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Speed")
    Else
      ecel.Inserisci("Velocità")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("V")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(vel_d, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Shape factor")
    Else
      ecel.Inserisci("Fattore di forma")
    End If
    ecel = New RelTabCella(erig)
    ' The letter x in Greek type is the symbol printed for dt.Csi.
    ecel.Inserisci("x", RelStileTes.RelCarTipo.Greco)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", dt.Csi))

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Gamma factor")
    Else
      ecel.Inserisci("Fattore gamma")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", dt.Gamma))

    ' The design diameter is passed as both of the first two arguments and a literal 0 as the
    ' fifth; only Csi and Gamma come from dt.
    Dim penet As Double = Geo.BerezanPenetrazioneTerreno(di_ma_d, di_ma_d, ma_ma_d, vel_d, 0, dt.Csi, dt.Gamma)
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Penetration depth")
    Else
      ecel.Inserisci("Approfondimento")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("Z")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(penet, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))

  End Sub

  ''' <summary>
  ''' Young table for soil: design inputs, material coefficient Ks, then the depth from
  ''' Geo.YoungPenetrazioneTerreno.
  ''' </summary>
  Private Sub TabellaVerificaImpattiYoung(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal ibar As Integer, ByVal fsi As GeoCadutaMassi3D.FsImpatti,
                                          ByVal di_ma_d As Double, ByVal ma_ma_d As Double, ByVal vel_d As Double,
                                          ByVal dt As GeoImpattiMassi.DatiYoungTerreno)

    Dim uopt As UMis.OpzTesto = OpzTesto.Predefinito

    Dim etab As RelETabella = New RelETabella(orel.Relazione)
    Dim erig As RelTabRiga = Nothing
    Dim ecel As RelTabCella = Nothing

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.IntervalloColonne = 3
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Prediction of the penetration depth")
    Else
      ecel.Inserisci("Calcolo profondità di infissione in seguito agli impatti")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Method of analysis")
    Else
      ecel.Inserisci("Metodo di calcolo")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("Young (1997) & Ben Dor (2008)")
    ecel = New RelTabCella(erig)
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("(soil)")
    Else
      ecel.Inserisci("(terreni)")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Diameter")
    Else
      ecel.Inserisci("Diametro")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("D")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(di_ma_d, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Mass")
    Else
      ecel.Inserisci("Massa")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("M")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(ma_ma_d, UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Speed")
    Else
      ecel.Inserisci("Velocità")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("V")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(vel_d, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Coefficient for material")
    Else
      ecel.Inserisci("Coefficiente materiale")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("K")
    ecel.Inserisci("s", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", dt.Ks))

    ' The design diameter fills the first two arguments and 0 the third; only Ks comes from dt.
    Dim penet As Double = Geo.YoungPenetrazioneTerreno(di_ma_d, di_ma_d, 0, ma_ma_d, vel_d, dt.Ks)
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Penetration depth")
    Else
      ecel.Inserisci("Approfondimento")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("Z")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(penet, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))

  End Sub

  ''' <summary>
  ''' Young table for rock: adds compressive strength Qc and coefficient Kq before the depth from
  ''' Geo.YoungPenetrazioneRoccia.
  ''' </summary>
  Private Sub TabellaVerificaImpattiYoung(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal ibar As Integer, ByVal fsi As GeoCadutaMassi3D.FsImpatti,
                                          ByVal di_ma_d As Double, ByVal ma_ma_d As Double, ByVal vel_d As Double,
                                          ByVal dt As GeoImpattiMassi.DatiYoungRoccia)

    Dim uopt As UMis.OpzTesto = OpzTesto.Predefinito

    Dim etab As RelETabella = New RelETabella(orel.Relazione)
    Dim erig As RelTabRiga = Nothing
    Dim ecel As RelTabCella = Nothing

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.IntervalloColonne = 3
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Prediction of the penetration depth")
    Else
      ecel.Inserisci("Calcolo profondità di infissione in seguito agli impatti")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Method of analysis")
    Else
      ecel.Inserisci("Metodo di calcolo")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("Young (1997) & Ben Dor (2008)")
    ecel = New RelTabCella(erig)
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("(rock)")
    Else
      ecel.Inserisci("(roccia)")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Diameter")
    Else
      ecel.Inserisci("Diametro")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("D")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(di_ma_d, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Mass")
    Else
      ecel.Inserisci("Massa")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("M")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(ma_ma_d, UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Speed")
    Else
      ecel.Inserisci("Velocità")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("V")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(vel_d, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Compressive strength")
    Else
      ecel.Inserisci("Res. a compressione")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Pressione, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("Q")
    ecel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ' Qc is converted to the chosen pressure unit; Kq is plain text with two decimals.
    ecel.Inserisci(dt.Qc, UMisGrandezza.Pressione, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Coefficient for material")
    Else
      ecel.Inserisci("Coefficiente materiale")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("K")
    ecel.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(String.Format("{0:N2}", dt.Kq))

    ' Same argument pattern as the soil version, with Qc and Kq as the material inputs.
    Dim penet As Double = Geo.YoungPenetrazioneRoccia(di_ma_d, di_ma_d, 0, ma_ma_d, vel_d, dt.Qc, dt.Kq)
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Penetration depth")
    Else
      ecel.Inserisci("Approfondimento")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("Z")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(penet, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))

  End Sub

  ''' <summary>
  ''' Young table for concrete: adds strength fc, thickness b, curing time tc and, for reinforced
  ''' concrete only, the rebar content before the depth.
  ''' </summary>
  Private Sub TabellaVerificaImpattiYoung(ByVal orel As OpzRelazione, ByVal da As GeoCadutaMassi3D.DatiAnalisi, ByVal ibar As Integer, ByVal fsi As GeoCadutaMassi3D.FsImpatti,
                                          ByVal di_ma_d As Double, ByVal ma_ma_d As Double, ByVal vel_d As Double,
                                          ByVal dt As GeoImpattiMassi.DatiYoungCls)

    Dim uopt As UMis.OpzTesto = OpzTesto.Predefinito

    Dim etab As RelETabella = New RelETabella(orel.Relazione)
    Dim erig As RelTabRiga = Nothing
    Dim ecel As RelTabCella = Nothing

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    ecel.IntervalloColonne = 3
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Prediction of the penetration depth")
    Else
      ecel.Inserisci("Calcolo profondità di infissione in seguito agli impatti")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Method of analysis")
    Else
      ecel.Inserisci("Metodo di calcolo")
    End If
    ecel = New RelTabCella(erig)
    ecel.Inserisci("Young (1997) & Ben Dor (2008)")
    ecel = New RelTabCella(erig)
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("(concrete)")
    Else
      ecel.Inserisci("(cls)")
    End If

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Diameter")
    Else
      ecel.Inserisci("Diametro")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("D")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(di_ma_d, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Mass")
    Else
      ecel.Inserisci("Massa")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("M")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(ma_ma_d, UMisGrandezza.Massa, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Speed")
    Else
      ecel.Inserisci("Velocità")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("V")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(vel_d, UMisGrandezza.Velocita, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Compressive strength")
    Else
      ecel.Inserisci("Res. a compressione")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Pressione, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("f")
    ecel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(dt.Fc, UMisGrandezza.Pressione, orel.UMSistema, uopt.OpzioniNumero)

    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Thickness")
    Else
      ecel.Inserisci("Spessore")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("b")
    ecel = New RelTabCella(erig)
    ' Thickness is a length and is converted to the chosen length unit.
    ecel.Inserisci(dt.B, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero)


    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Concrete curing time")
    Else
      ecel.Inserisci("Tempo maturazione")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Tempo, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("t")
    ecel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ' Curing time is converted with the time quantity of the chosen unit system.
    ecel.Inserisci(dt.Tc, UMisGrandezza.Tempo, orel.UMSistema, uopt.OpzioniNumero)

    ' The rebar row appears only when dt.Armato is True.
    If dt.Armato Then
      erig = New RelTabRiga(etab)
      ecel = New RelTabCella(erig)
      ecel.StileCrea()
      ecel.Stile.SfoColore = Color.LightGray
      If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
        ecel.Inserisci("Volumetric rebar content [%]")
      Else
        ecel.Inserisci("Percentuale vol. di armatura [%]")
      End If
      ecel = New RelTabCella(erig)
      ecel.Inserisci("K")
      ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
      ecel = New RelTabCella(erig)
      ecel.Inserisci(String.Format("{0:N2}", dt.Kd))
    End If

    ' dt.Kd is passed whether or not the section is reinforced, together with the Armato flag, so
    ' Geo receives the same arguments in both cases.
    Dim penet As Double = Geo.YoungPenetrazioneCls(di_ma_d, di_ma_d, 0, ma_ma_d, vel_d, dt.Armato, dt.Fc, dt.B, dt.Tc, dt.Kd)
    erig = New RelTabRiga(etab)
    ecel = New RelTabCella(erig)
    ecel.StileCrea()
    ecel.Stile.SfoColore = Color.LightGray
    If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
      ecel.Inserisci("Penetration depth")
    Else
      ecel.Inserisci("Approfondimento")
    End If
    ecel.Inserisci(" ")
    ecel.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniSimbolo)
    ecel = New RelTabCella(erig)
    ecel.Inserisci("Z")
    ecel.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
    ecel = New RelTabCella(erig)
    ecel.Inserisci(penet, UMisGrandezza.Lunghezza, orel.UMSistema, uopt.OpzioniNumero, New RelStileTes(False, True))

  End Sub

#End Region

End Module
