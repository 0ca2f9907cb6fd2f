' Abstract base for the methods that compute the base capacity of a pile and of its annular
' enlargements (allargamenti anulari), writing results into the curves held by dp.Portate. Derived
' classes supply the unit values through CalcolaPl and CalcolaPlaac and run three steps in order.
' The ...ConAreaBase1 step checks the soil and picks how many curves the chosen data kind yields,
' then adds a zeroed curve and returns its index, or -1. The ...ConAreaBase2 step fills unit
' values and SDc, averages them into a mean slot and multiplies by the area. The ...ConAreaBase3
' step picks the design curve and coefficients through GeoPalo helpers, and each step adds report
' paragraphs when orel is not Nothing; the class declares no fields, so equality, cloning and XML
' carry no data of its own.
Imports System.Xml

''' <summary>
''' Metodi di calcolo della portata di base di un palo. Classe base
''' </summary>
<Serializable()>
Public MustInherit Class GeoPaloMetQb
  Implements ICloneable, IErrAutoDiagnosi, IXmlConvertibile

  ''' <summary>
  ''' Parameterless constructor; the base class declares no fields, so nothing is initialised here.
  ''' </summary>
  Public Sub New()
  End Sub

  ''' <summary>
  ''' Copy constructor; with no fields in the base class nothing is read from m.
  ''' </summary>
  Public Sub New(ByVal m As GeoPaloMetQb)
  End Sub

  ''' <summary>
  ''' Calcola la portata di base o unitaria in punta o per attrito laterale
  ''' </summary>
  ''' <param name="dp">Dati palo</param>
  ''' <param name="ida">Indice della curva Qb in cui inserire i risultati</param>
  ''' <param name="fsic">Coefficienti di sicurezza da usare</param>
  ''' <returns>true se è andato tutto bene</returns>
  Protected MustOverride Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Boolean

  ''' <summary>
  ''' Public entry point for the pile base; the overload without eer further down forwards here with
  ''' Err.PattumieraErroriEsteso as listener.
  ''' </summary>
  Public MustOverride Function CalcolaQb(ByVal dp As GeoDatiPalo, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Boolean

  ''' <summary>
  ''' Counterpart of CalcolaPl for annular enlargement iaac, filling QaacDati(iaac, ida) instead of
  ''' QbDati(ida); CalcolaQaacConAreaBase2 calls it before averaging and area scaling.
  ''' </summary>
  Protected MustOverride Function CalcolaPlaac(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaac As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Boolean

  Public MustOverride Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)

  ''' <summary>
  ''' Every error message and report heading in this class uses Nome(True), so that form is the one
  ''' users see.
  ''' </summary>
  Public MustOverride Function Nome(ByVal ns As Boolean) As String

  Public MustOverride Function Descrizione(ByVal ino As Boolean) As String

  ''' <summary>
  ''' Calcola la portata di base o unitaria in punta o per attrito laterale
  ''' </summary>
  ''' <param name="dp">Dati palo</param>
  ''' <param name="ida">Indice della curva Qb in cui inserire i risultati</param>
  ''' <param name="fsic">Coefficienti di sicurezza da usare</param>
  ''' <returns>true se è andato tutto bene</returns>
  Protected Overridable Function CalcolaSDMobil(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal fsic As GeoPalo.OpzCalcolo, eer As IErrAscoltatoreEsteso) As Boolean

    ' dc stays 0 when PaQc1 is negative, the layer is missing, its type is neither Terreno nor
    ' Roccia, or the soil category is none of the three handled; every curve then gets SDc = 0.
    Dim dc As Double = 0

    If dp.PaQc1 >= 0 AndAlso dp.QcStrato(dp.PaQc1) IsNot Nothing Then
      ' Coarse-grained soil takes fsic's default indexer, fine-grained or highly organic soil
      ' takes SDbMobilCoe, rock takes SDbMobilRoc, each indexed by the pile type, so one value
      ' serves all curves of the layer.
      Select Case dp.QcStrato(dp.PaQc1).Tipo
        Case Geo.TipoTerreno.Terreno
          Select Case dp.QcStrato(dp.PaQc1).ClasseTerreno.Categoria
            Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
              dc = fsic(dp.Palo.Tipo)
            Case GeoClasseTerreno.SUCategoria.TerraAGranaFine, GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica
              dc = fsic.SDbMobilCoe(dp.Palo.Tipo)

          End Select
        Case Geo.TipoTerreno.Roccia
          dc = fsic.SDbMobilRoc(dp.Palo.Tipo)

      End Select
    End If

    ' Only slots 0 to CuNumero - 1 are written; the mean slot at index CuNumero is filled later by
    ' CalcolaQbConAreaBase2 from these values. Every path returns True, so a caller that stops on
    ' False never stops here.
    For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
      dp.Portate.QbDati(ida).SDc(i) = dc
    Next
    Return True
  End Function

  ''' <summary>
  ''' Calcola la portata di base o unitaria in punta o per attrito laterale
  ''' </summary>
  ''' <param name="dp">Dati palo</param>
  ''' <param name="ida">Indice della curva Qb in cui inserire i risultati</param>
  ''' <param name="iaac">Indice dell'allargamento anulare</param>
  ''' <param name="fsic">Coefficienti di sicurezza da usare</param>
  ''' <returns>true se è andato tutto bene</returns>
  Protected Overridable Function CalcolaSDaacMobil(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaac As Integer, ByVal fsic As GeoPalo.OpzCalcolo, eer As IErrAscoltatoreEsteso) As Boolean

    ' Same rule as CalcolaSDMobil, but the layer is the one at the enlargement, dp.QaacQc(iaac).
    Dim dc As Double = 0

    If dp.QaacQc(iaac) >= 0 AndAlso dp.QcStrato(dp.QaacQc(iaac)) IsNot Nothing Then
      Select Case dp.QcStrato(dp.QaacQc(iaac)).Tipo
        Case Geo.TipoTerreno.Terreno
          Select Case dp.QcStrato(dp.QaacQc(iaac)).ClasseTerreno.Categoria
            Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
              dc = fsic(dp.Palo.Tipo)
            Case GeoClasseTerreno.SUCategoria.TerraAGranaFine, GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica
              dc = fsic.SDbMobilCoe(dp.Palo.Tipo)

          End Select
        Case Geo.TipoTerreno.Roccia
          dc = fsic.SDbMobilRoc(dp.Palo.Tipo)

      End Select
    End If

    ' The result goes into QaacDati(iaac, ida), again leaving the mean slot to
    ' CalcolaQaacConAreaBase2.
    For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
      dp.Portate.QaacDati(iaac, ida).SDc(i) = dc
    Next
    Return True
  End Function

  ''' <summary>
  ''' Calcola la portata di base o unitaria in punta o per attrito laterale
  ''' </summary>
  ''' <param name="dp">Dati palo</param>
  ''' <param name="iaac">Indice dell'allargamento anulare</param>
  ''' <param name="fsic">Coefficienti di sicurezza da usare</param>
  ''' <returns>true se è andato tutto bene</returns>
  Public MustOverride Function CalcolaQaac(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Boolean

  ''' <summary>
  ''' Overloads without an error listener: each forwards to its full version with
  ''' Err.PattumieraErroriEsteso as listener.
  ''' </summary>
  Public Function CalcolaQb(ByVal dp As GeoDatiPalo, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione) As Boolean
    Return CalcolaQb(dp, fsic, orel, Err.PattumieraErroriEsteso)
  End Function
  Protected Function CalcolaSDMobil(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal fsic As GeoPalo.OpzCalcolo) As Boolean
    Return CalcolaSDMobil(dp, ida, fsic, Err.PattumieraErroriEsteso)
  End Function
  Protected Function CalcolaPl(ByVal dp As GeoDatiPalo, _
                               ByVal ida As Integer, _
                               ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione) As Boolean
    Return CalcolaPl(dp, ida, fsic, orel, Err.PattumieraErroriEsteso)
  End Function
  Protected Function CalcolaPlaac(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaac As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione) As Boolean
    Return CalcolaPlaac(dp, ida, iaac, fsic, orel, Err.PattumieraErroriEsteso)
  End Function
  Public Function CalcolaQaac(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione) As Boolean
    Return CalcolaQaac(dp, iaac, fsic, orel, Err.PattumieraErroriEsteso)
  End Function
  Protected Function CalcolaSDaacMobil(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaac As Integer, ByVal fsic As GeoPalo.OpzCalcolo) As Boolean
    Return CalcolaSDaacMobil(dp, ida, iaac, fsic, Err.PattumieraErroriEsteso)
  End Function

  ''' <summary>
  ''' Short form that passes Nothing as rl.
  ''' </summary>
  Public Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean) As Geo.MCalIndicazione
    Return Indicato(dp, ist, cdd, Nothing)
  End Function

  ''' <summary>
  ''' Indica se il metodo di calcolo può essere usato
  ''' </summary>
  ''' <param name="dp">Palo</param>
  ''' <param name="ist">Indice dello strato di terreno, se maggiore di 0 è la quota di base</param>
  ''' <param name="cdd">Indica se sono stati definiti i dati dinamici</param>
  Public Overridable Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, rl As IRelInsElementi) As Geo.MCalIndicazione
    ' Default for every method: NonIndicato, unless a derived class overrides this.
    Return Geo.MCalIndicazione.NonIndicato
  End Function


  ''' <summary>
  ''' Checks a Qb curve created earlier before computing on it. Each failure is reported through
  ''' SegnalaErroreRelMsg with Nome(True) and returns False.
  ''' </summary>
  Protected Function ControllaDatiPerQb(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal mnc As Integer, ByVal orel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Boolean

    ' The base layer index PaQc1 must be valid and point to an existing layer.
    If dp.PaQc1 < 0 OrElse dp.QcStrato(dp.PaQc1) Is Nothing Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota di base del palo", orel, eer)
      Return False
    End If

    ' Both ends of the influence zone must be non-negative indices.
    If dp.PaQcZInfQb0 < 0 OrElse dp.PaQcZInfQb1 < 0 Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente nella zona di influenza della portata di base del palo", orel, eer)
      Return False
    End If

    ' A zone whose start exceeds its end runs zero times and raises no error here, unlike
    ' CalcolaQbConAreaBase1, which rejects that order.
    For i As Integer = dp.PaQcZInfQb0 To dp.PaQcZInfQb1
      If dp.QcStrato(i) Is Nothing Then
        GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente nella zona di influenza della portata di base del palo", orel, eer)
        Return False
      End If
    Next

    'Controlla numero di curve di calcolo previste
    Dim gt As GeoTerreno = dp.QcStrato(dp.PaQc1)
    Dim nc As Integer = 0
    ' mnc picks the data that yields one curve each: 0 a single curve, 1 the cohesion/friction
    ' pairs of the base layer (the smaller count), 2 undrained strength values, 3 SPT tests, 4 CPT
    ' tests, 5 uniaxial compressive strength values. Any other mnc leaves nc at 0 and fails the
    ' check below.
    Select Case mnc
      Case 0
        nc = 1
      Case 1
        nc = Math.Min(gt.CoeNumero, gt.FiNumero)
      Case 2
        nc = gt.SuNumero
      Case 3
        nc = dp.ProvaSPTNumero
      Case 4
        nc = dp.ProvaCPTNumero
      Case 5
        nc = gt.QuNumero
    End Select
    ' Example: mnc = 1 with 3 cohesion and 2 friction values gives nc = 2, so a curve created with
    ' CuNumero = 3 is rejected.
    If nc <= 0 OrElse dp.Portate.QbDati(ida).CuNumero <> nc Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "numero di curve di calcolo errato", orel, eer)
      Return False
    End If

    Return True
  End Function

  ''' <summary>
  ''' Same checks as ControllaDatiPerQb for annular enlargement iaac, using QaacQc,
  ''' QaacQcQb0/QaacQcQb1 and QaacDati(iaac, ida).
  ''' </summary>
  Protected Function ControllaDatiPerQaac(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaac As Integer, ByVal mnc As Integer, ByVal orel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Boolean

    If dp.QaacQc(iaac) < 0 OrElse dp.QcStrato(dp.QaacQc(iaac)) Is Nothing Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota dell'allargamento anulare", orel, eer)
      Return False
    End If

    If dp.QaacQcQb0(iaac) < 0 OrElse dp.QaacQcQb1(iaac) < 0 Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente nella zona di influenza dell'allargamento anulare", orel, eer)
      Return False
    End If

    ' As for the base, an inverted zone skips this loop instead of failing.
    For i As Integer = dp.QaacQcQb0(iaac) To dp.QaacQcQb1(iaac)
      If dp.QcStrato(i) Is Nothing Then
        GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente nella zona di influenza dell'allargamento anulare", orel, eer)
        Return False
      End If
    Next

    'Controlla numero di curve di calcolo previste
    Dim gt As GeoTerreno = dp.QcStrato(dp.QaacQc(iaac))
    Dim nc As Integer = 0
    Select Case mnc
      Case 0
        nc = 1
      Case 1
        nc = Math.Min(gt.CoeNumero, gt.FiNumero)
      Case 2
        nc = gt.SuNumero
      Case 3
        nc = dp.ProvaSPTNumero
      Case 4
        nc = dp.ProvaCPTNumero
      Case 5
        nc = gt.QuNumero
    End Select
    If nc <= 0 OrElse dp.Portate.QaacDati(iaac, ida).CuNumero <> nc Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "numero di curve di calcolo errato", orel, eer)
      Return False
    End If

    Return True
  End Function


  ''' <summary>
  ''' Calcola l'indice della curva Qb relativo alla base del palo
  ''' </summary>
  ''' <param name="dp">Dati del palo</param>
  ''' <param name="mc">Metodo per il calcolo di Qb</param>
  ''' <param name="mnc">Metodo ausiliario della classe</param>
  ''' <param name="fsic">Opzioni di calcolo</param>
  ''' <param name="orel">Opzioni per la produzione della relazione</param>
  ''' <remarks>Da richiamare dopo l'inizializzazione delle matrici Qb e Qbc e prima del calcolo di altre matrici</remarks>
  Protected Function CalcolaQbConAreaBase1(ByVal dp As GeoDatiPalo, ByVal mc As Geo.MCalPaloQb, ByVal mnc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Integer
    ' The heading is written before any check, so a call that fails still leaves it in the report,
    ' followed by the reason.
    If orel IsNot Nothing Then
      Dim ore As New RelEParagrafo(orel.Relazione)
      ore.Inserisci("Metodo ")
      GeoPalo.AggiungiTestoMetodo(Nome(True), ore, True)
      ore.Inserisci(" per il calcolo della portata di base.")
    End If

    Dim zmin, zmax, iqb0 As Integer
    ' After this succeeds, zmin and zmax serve only the report text at the end, while iqb0 selects
    ' the layer whose data sets nc.
    If Not dp.StIndiciPaloBase(zmin, zmax, iqb0) Then
      If orel IsNot Nothing Then
        Dim ooz As New RelEParagrafo(orel.Relazione)
        ooz.Inserisci("La base del palo non è immorsata in uno strato di terreno.")
      End If
      Return -1
    End If

    ' The zone is read from dp, not derived here, and must be an ordered range of non-negative
    ' indices; an inverted range returns -1.
    Dim izmin As Integer = dp.PaQcZInfQb0
    Dim izmax As Integer = dp.PaQcZInfQb1
    If izmin < 0 OrElse izmax < 0 OrElse izmin > izmax Then
      If orel IsNot Nothing Then
        Dim ooz As New RelEParagrafo(orel.Relazione)
        ooz.Inserisci("La zona di influenza della portata di base del palo non è definita correttamente.")
      End If
      Return -1
    End If

    ' nc is based on the layer at iqb0, whereas ControllaDatiPerQb derives its count from
    ' dp.PaQc1.
    Dim gt As GeoTerreno = dp.QcStrato(iqb0)
    If gt Is Nothing Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota di base", orel, eer)
      Return -1
    End If
    For i As Integer = izmin To izmax
      If dp.QcStrato(i) Is Nothing Then
        GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente nella zona di influenza della portata di base", orel, eer)
        Return -1
      End If
    Next

    Dim nc As Integer = 0
    ' For cases 1, 2 and 5 the count comes from the base layer, and every zone layer must then
    ' hold at least that many values. Cases 3 and 4 use pile-level test counts, so no per-layer
    ' check follows them.
    Select Case mnc
      Case 0
        nc = 1
      Case 1
        nc = Math.Min(gt.CoeNumero, gt.FiNumero)
        If nc <= 0 Then
          If orel IsNot Nothing Then
            Dim ofs As New RelEParagrafo(orel.Relazione)
            ofs.Inserisci("Non sono definite coppie di valori coesione efficace-angolo di resistenza al taglio, necessarie per il calcolo.")
          End If
          Return -1
        End If
        For i As Integer = izmin To izmax
          Dim cn As Integer = dp.QcStrato(i).CoeNumero
          Dim fn As Integer = dp.QcStrato(i).FiNumero
          ' A zone layer with more values than the base layer passes; only fewer fail. Example: nc
          ' = 3 and a layer with 2 pairs gives the "non corrisponde" text, one with 0 gives "non
          ' sono definite".
          If cn < nc OrElse fn < nc Then
            If orel IsNot Nothing Then
              Dim ofs As New RelEParagrafo(orel.Relazione)
              If cn <= 0 OrElse fn <= 0 Then
                ofs.Inserisci("Non sono definite coppie di valori coesione efficace-angolo di resistenza al taglio, necessarie per il calcolo.")
              Else
                ofs.Inserisci("Il numero di coppie di valori coesione efficace-angolo di resistenza al taglio definite non corrisponde con quello necessario per il calcolo.")
              End If
            End If
            Return -1
          End If
        Next

      Case 2
        nc = gt.SuNumero
        If nc <= 0 Then
          If orel IsNot Nothing Then
            Dim osu As New RelEParagrafo(orel.Relazione)
            osu.Inserisci("Non sono definiti valori di resistenza al taglio non drenata, necessari per il calcolo.")
          End If
          Return -1
        End If
        For i As Integer = izmin To izmax
          Dim sn As Integer = dp.QcStrato(i).SuNumero
          If sn < nc Then
            If orel IsNot Nothing Then
              Dim osu As New RelEParagrafo(orel.Relazione)
              If sn <= 0 Then
                osu.Inserisci("Non sono definiti valori di resistenza al taglio non drenata, necessari per il calcolo.")
              Else
                osu.Inserisci("Il numero di valori di resistenza al taglio non drenata definiti non corrisponde con quello necessario per il calcolo.")
              End If
            End If
            Return -1
          End If
        Next

      Case 3
        nc = dp.ProvaSPTNumero
        If nc <= 0 Then
          If orel IsNot Nothing Then
            Dim osp As New RelEParagrafo(orel.Relazione)
            osp.Inserisci("Non sono definite prove SPT, necessarie per il calcolo.")
          End If
          Return -1
        End If

      Case 4
        nc = dp.ProvaCPTNumero
        If nc <= 0 Then
          If orel IsNot Nothing Then
            Dim ocp As New RelEParagrafo(orel.Relazione)
            ocp.Inserisci("Non sono definite prove CPT, necessarie per il calcolo.")
          End If
          Return -1
        End If

      Case 5
        nc = gt.QuNumero
        If nc <= 0 Then
          If orel IsNot Nothing Then
            Dim oqu As New RelEParagrafo(orel.Relazione)
            oqu.Inserisci("Non sono definiti valori di resistenza a compressione monoassiale, necessari per il calcolo.")
          End If
          Return -1
        End If
        For i As Integer = izmin To izmax
          Dim qn As Integer = dp.QcStrato(i).QuNumero
          If qn < nc Then
            If orel IsNot Nothing Then
              Dim oqu As New RelEParagrafo(orel.Relazione)
              If qn <= 0 Then
                oqu.Inserisci("Non sono definiti valori di resistenza a compressione monoassiale, necessari per il calcolo.")
              Else
                oqu.Inserisci("Il numero di valori di resistenza a compressione monoassiale definiti non corrisponde con quello necessario per il calcolo.")
              End If
            End If
            Return -1
          End If
        Next

    End Select

    ' nd is the number of extra slots: one for the mean when there are at least two curves.
    ' Example: nc = 3 gives nd = 1, slots 0 to 2 for curves and slot 3 for the mean filled in
    ' CalcolaQbConAreaBase2; nc = 1 gives no mean slot.
    Dim nd As Integer = 0
    If nc > 1 Then
      nd = 1
    End If
    ' The curve is zeroed only when QbAggiungi returns a valid index; a negative index is returned
    ' unchanged, just like the -1 failures above. An mnc outside 0 to 5 reaches this call with nc
    ' = 0.
    Dim idQb As Integer = dp.Portate.QbAggiungi(mc, nc, nd, False)
    If idQb >= 0 Then
      dp.Portate.QbDati(idQb).AzzeraPortate()
    End If

    ' The layer extent and the base level are printed in the report's length units through
    ' orel.UMConvenzioni.
    If orel IsNot Nothing Then
      Dim ut As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      Dim orl As New RelEParagrafo(orel.Relazione)
      orl.Inserisci("Lo strato in cui si immorsa la base del palo si estende da quota ")
      orl.Inserisci(dp.QcZ(zmin).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ut)
      orl.Inserisci(" a quota ")
      orl.Inserisci(dp.QcZ(zmax).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ut)
      orl.Inserisci(". Segue il calcolo alla quota di base del palo, ")
      orl.Inserisci(dp.QcZ(iqb0).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ut)
      orl.Inserisci(".")
    End If

    Return idQb
  End Function

  ''' <summary>
  ''' Second step, run on the index from CalcolaQbConAreaBase1: CalcolaPl fills the unit value of
  ''' each curve, CalcolaSDMobil the SDc values, then the mean slot and the forces Qbc are derived.
  ''' Both calls get Err.PattumieraErroriEsteso, not eer.
  ''' </summary>
  Protected Function CalcolaQbConAreaBase2(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Boolean

    If Not CalcolaPl(dp, ida, fsic, orel, Err.PattumieraErroriEsteso) Then Return False
    If Not CalcolaSDMobil(dp, ida, fsic, Err.PattumieraErroriEsteso) Then Return False

    ' The average is taken only when a mean slot exists (CdNumero > 0, set by the first step only
    ' for more than one curve). Example: unit values 100, 120 and 140 in slots 0 to 2 give 120 in
    ' slot 3; SDc is averaged the same way.
    If dp.Portate.QbDati(ida).CuNumero > 0 AndAlso dp.Portate.QbDati(ida).CdNumero > 0 Then
      Dim vs As Integer = dp.Portate.QbDati(ida).CuNumero
      dp.Portate.QbDati(ida)(vs) = 0
      For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
        dp.Portate.QbDati(ida)(vs) += dp.Portate.QbDati(ida)(i)
      Next
      dp.Portate.QbDati(ida)(vs) /= dp.Portate.QbDati(ida).CuNumero

      dp.Portate.QbDati(ida).SDc(vs) = 0
      For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
        dp.Portate.QbDati(ida).SDc(vs) += dp.Portate.QbDati(ida).SDc(i)
      Next
      dp.Portate.QbDati(ida).SDc(vs) /= dp.Portate.QbDati(ida).CuNumero
    End If

    ' Circular base area from QcDiamPaloQb: a diameter of 0.6 gives 0.6 × 0.6 × π / 4 ≈ 0.283 in
    ' the same squared units.
    Dim img As Double = dp.QcDiamPaloQb
    Dim ab As Double = img * img * Math.PI / 4
    ' The loop spans CuNumero + CdNumero slots, so the mean force comes from the mean unit value
    ' times the area, matching the average of the single forces.
    For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero + dp.Portate.QbDati(ida).CdNumero - 1
      dp.Portate.QbDati(ida).Qbc(i) = dp.Portate.QbDati(ida)(i) * ab
    Next

    If orel IsNot Nothing Then
      Dim ut As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      Dim orl As New RelEParagrafo(orel.Relazione)
      orl.Inserisci("L'area di base vale ")
      orl.Inserisci(ab, UMisConvenzioni.Tipologia.Superfici, orel.UMConvenzioni, ut)
      orl.Inserisci(".")
    End If

    Return True
  End Function
  ''' <summary>
  ''' Third step: picks the design curve and coefficients for curve ida. Resetting IndiceCuC to -1
  ''' and both coefficients to 1 first means an early return leaves neutral values, not those of an
  ''' earlier run.
  ''' </summary>
  Protected Function CalcolaQbConAreaBase3(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Boolean

    ' Azzera indice cuc
    dp.Portate.QbDati(ida).IndiceCuC = -1
    ' 1 is the neutral value for both coefficients, kept when the matching option is off.
    dp.Portate.QbDati(ida).CoeffCuCProve = 1
    dp.Portate.QbDati(ida).CoeffCuCPalo = 1

    ' Controllo coefficenti
    If dp.Portate.QbDati(ida).CuNumero <= 0 Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "Non è stato eseguito il calcolo", orel, eer)
      Return False
    End If

    ' Several curves with no mean slot mean the second step has not supplied the averages this
    ' search relies on.
    If dp.Portate.QbDati(ida).CuNumero > 1 AndAlso dp.Portate.QbDati(ida).CdNumero <= 0 Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "Non sono stati calcolati i valori medi", orel, eer)
      Return False
    End If


    Dim csip As Double
    Dim smin, smed As Double
    Dim icsi As Integer
    ' With UsaFsProve, FsProve.CalcolaCsi gives smin and smed for the number of curves, and
    ' GeoPalo.CercaIndiceQb turns them into the chosen index and coefficient. Without it both
    ' factors are 1 and the same search runs unfactored.
    If fsic.UsaFsProve Then
      If fsic.FsProve.NumeroCoppie <= 0 Then
        GeoPalo.SegnalaErroreRelMsg(Nome(True), "Coefficienti di sicurezza non definiti", orel, eer)
        Return False
      End If
      ' CuNumero is at least 1 at this point, so both branches pass the same count to CalcolaCsi.
      If dp.Portate.QbDati(ida).CuNumero = 1 Then
        fsic.FsProve.CalcolaCsi(1, smin, smed)
      Else
        fsic.FsProve.CalcolaCsi(dp.Portate.QbDati(ida).CuNumero, smin, smed)
      End If
      Call GeoPalo.CercaIndiceQb(dp, ida, CDbl(smin), CDbl(smed), icsi, csip)
      dp.Portate.QbDati(ida).IndiceCuC = icsi
      dp.Portate.QbDati(ida).CoeffCuCProve = csip
    Else
      smed = 1
      smin = 1
      GeoPalo.CercaIndiceQb(dp, ida, CDbl(smin), CDbl(smed), icsi, csip)
      dp.Portate.QbDati(ida).IndiceCuC = icsi
      dp.Portate.QbDati(ida).CoeffCuCProve = csip
    End If
    ' CoeffCuCPalo depends only on the pile type through fsic.FsPalo and stays at 1 when UsaFsPalo
    ' is off.
    If fsic.UsaFsPalo Then
      dp.Portate.QbDati(ida).CoeffCuCPalo = fsic.FsPalo(dp.Palo.Tipo)
    End If

    ' Report: with one curve a factor is printed only when both smin and smed differ from 1,
    ' showing whichever is larger. With several curves all Qbc values and both factors are listed.
    If orel IsNot Nothing Then
      Dim ut As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      Dim orl As New RelEParagrafo(orel.Relazione)
      If fsic.UsaFsProve Then
        If dp.Portate.QbDati(ida).CuNumero = 1 Then
          orl.Inserisci("La portata di base calcolata vale ")
          orl.Inserisci(dp.Portate.QbDati(ida).Qbc(0), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ut)
          If smin <> 1 AndAlso smed <> 1 Then
            orl.Inserisci(". Si applica ")
            orl.Inserisci("x", RelStileTes.RelCarTipo.Greco)
            If smin > smed Then
              orl.Inserisci("min", RelStileTes.RelPosTesto.Apice)
              orl.Inserisci(String.Format("={0:N2}", smin))
            Else
              orl.Inserisci("med", RelStileTes.RelPosTesto.Apice)
              orl.Inserisci(String.Format("={0:N2}", smed))
            End If
          End If
        Else
          orl.Inserisci("Le portate di base calcolate sono ")
          For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            If i > 0 Then orl.Inserisci(", ")
            orl.Inserisci(dp.Portate.QbDati(ida).Qbc(i), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ut.OpzioniNumero)
          Next
          orl.Inserisci(". Si sceglie il valore minore tra la portata minima e la portata media, applicando ")
          orl.Inserisci("x", RelStileTes.RelCarTipo.Greco)
          orl.Inserisci("min", RelStileTes.RelPosTesto.Apice)
          orl.Inserisci(String.Format("={0:N2}", smin))
          orl.Inserisci(" e ")
          orl.Inserisci("x", RelStileTes.RelCarTipo.Greco)
          orl.Inserisci("med", RelStileTes.RelPosTesto.Apice)
          orl.Inserisci(String.Format("={0:N2}", smed))
        End If
      End If
      If fsic.UsaFsPalo Then
        orl.Inserisci(". Si applica ")
        orl.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        orl.Inserisci("b", RelStileTes.RelPosTesto.Apice)
        orl.Inserisci(String.Format("={0:N2}", fsic.FsPalo(dp.Palo.Tipo)))
        orl.Inserisci(". ")
      End If
      orl.Inserisci("Portata di calcolo: ")
      ' The design capacity printed is the unindexed Qbc divided by CoeffCuC, shown with SDc
      ' through GeoPalo.AggiungiTestoQb.
      Dim tq As Double = dp.Portate.QbDati(ida).Qbc / dp.Portate.QbDati(ida).CoeffCuC
      Dim tdq As Double = dp.Portate.QbDati(ida).SDc
      GeoPalo.AggiungiTestoQb(tq, tdq, orel.UMConvenzioni, orl, False, True)
    End If

    Return True
  End Function

  ''' <summary>
  ''' Calcola l'indice della curva Qb relativo all'allargamento anulare
  ''' </summary>
  ''' <param name="dp">Dati del palo</param>
  ''' <param name="iaac">Indice dell'allargamento anulare</param>
  ''' <param name="mc">Metodo per il calcolo di Qb</param>
  ''' <param name="mnc">Metodo ausiliario della classe</param>
  ''' <param name="fsic">Opzioni di calcolo</param>
  ''' <param name="orel">Opzioni per la produzione della relazione</param>
  ''' <remarks>Da richiamare dopo l'inizializzazione delle matrici Qb e Qbc e prima del calcolo di altre matrici</remarks>
  Protected Function CalcolaQaacConAreaBase1(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, ByVal mc As Geo.MCalPaloQb, ByVal mnc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Integer
    ' Mirror of CalcolaQbConAreaBase1 for annular enlargement iaac: indices come from
    ' StIndiciPaloAlAnc, the zone from QaacQcQb0/QaacQcQb1, and the curve is added with
    ' QaacAggiungi. It returns the new index, or -1 on any failed check.
    If orel IsNot Nothing Then
      Dim ore As New RelEParagrafo(orel.Relazione)
      ore.Inserisci("Metodo ")
      GeoPalo.AggiungiTestoMetodo(Nome(True), ore, True)
      ore.Inserisci(" per il calcolo della portata di un allargamento anulare in compressione.")
    End If

    Dim zmin, zmax, iqb0 As Integer
    If Not dp.StIndiciPaloAlAnc(iaac, zmin, zmax, iqb0) Then
      If orel IsNot Nothing Then
        Dim ooz As New RelEParagrafo(orel.Relazione)
        ooz.Inserisci("L'allargamento anulare non è immorsato in uno strato di terreno.")
      End If
      Return -1
    End If

    Dim izmin As Integer = dp.QaacQcQb0(iaac)
    Dim izmax As Integer = dp.QaacQcQb1(iaac)
    ' An inverted or negative zone is rejected here with -1.
    If izmin < 0 OrElse izmax < 0 OrElse izmin > izmax Then
      If orel IsNot Nothing Then
        Dim ooz As New RelEParagrafo(orel.Relazione)
        ooz.Inserisci("La zona di influenza di un allargamento anulare non è definita correttamente.")
      End If
      Return -1
    End If

    ' nc is based on the layer at iqb0 from StIndiciPaloAlAnc, while ControllaDatiPerQaac uses
    ' dp.QaacQc(iaac).
    Dim gt As GeoTerreno = dp.QcStrato(iqb0)
    If gt Is Nothing Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota dell'allargamento anulare", orel, eer)
      Return -1
    End If
    For i As Integer = izmin To izmax
      If dp.QcStrato(i) Is Nothing Then
        GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente nella zona di influenza dell'allargamento anulare", orel, eer)
        Return -1
      End If
    Next

    Dim nc As Integer = 0
    ' Same mnc mapping and per-layer minimum counts as for the pile base; any mnc outside 0 to 5
    ' leaves nc at 0.
    Select Case mnc
      Case 0
        nc = 1
      Case 1
        nc = Math.Min(gt.CoeNumero, gt.FiNumero)
        If nc <= 0 Then
          If orel IsNot Nothing Then
            Dim ofs As New RelEParagrafo(orel.Relazione)
            ofs.Inserisci("Non sono definite coppie di valori coesione efficace-angolo di resistenza al taglio, necessarie per il calcolo.")
          End If
          Return -1
        End If
        For i As Integer = izmin To izmax
          Dim cn As Integer = dp.QcStrato(i).CoeNumero
          Dim fn As Integer = dp.QcStrato(i).FiNumero
          If cn < nc OrElse fn < nc Then
            If orel IsNot Nothing Then
              Dim ofs As New RelEParagrafo(orel.Relazione)
              If cn <= 0 OrElse fn <= 0 Then
                ofs.Inserisci("Non sono definite coppie di valori coesione efficace-angolo di resistenza al taglio, necessarie per il calcolo.")
              Else
                ofs.Inserisci("Il numero di coppie di valori coesione efficace-angolo di resistenza al taglio definite non corrisponde con quello necessario per il calcolo.")
              End If
            End If
            Return -1
          End If
        Next
      Case 2
        nc = gt.SuNumero
        If nc <= 0 Then
          If orel IsNot Nothing Then
            Dim osu As New RelEParagrafo(orel.Relazione)
            osu.Inserisci("Non sono definiti valori di resistenza al taglio non drenata, necessari per il calcolo.")
          End If
          Return -1
        End If
        For i As Integer = izmin To izmax
          Dim sn As Integer = dp.QcStrato(i).SuNumero
          If sn < nc Then
            If orel IsNot Nothing Then
              Dim osu As New RelEParagrafo(orel.Relazione)
              If sn <= 0 Then
                osu.Inserisci("Non sono definiti valori di resistenza al taglio non drenata, necessari per il calcolo.")
              Else
                osu.Inserisci("Il numero di valori di resistenza al taglio non drenata definiti non corrisponde con quello necessario per il calcolo.")
              End If
            End If
            Return -1
          End If
        Next
      Case 3
        nc = dp.ProvaSPTNumero
        If nc <= 0 Then
          If orel IsNot Nothing Then
            Dim osp As New RelEParagrafo(orel.Relazione)
            osp.Inserisci("Non sono definite prove SPT, necessarie per il calcolo.")
          End If
          Return -1
        End If
      Case 4
        nc = dp.ProvaCPTNumero
        If nc <= 0 Then
          If orel IsNot Nothing Then
            Dim ocp As New RelEParagrafo(orel.Relazione)
            ocp.Inserisci("Non sono definite prove CPT, necessarie per il calcolo.")
          End If
          Return -1
        End If
      Case 5
        nc = gt.QuNumero
        If nc <= 0 Then
          If orel IsNot Nothing Then
            Dim oqu As New RelEParagrafo(orel.Relazione)
            oqu.Inserisci("Non sono definiti valori di resistenza a compressione monoassiale, necessari per il calcolo.")
          End If
          Return -1
        End If
        For i As Integer = izmin To izmax
          Dim qn As Integer = dp.QcStrato(i).QuNumero
          If qn < nc Then
            If orel IsNot Nothing Then
              Dim oqu As New RelEParagrafo(orel.Relazione)
              If qn <= 0 Then
                oqu.Inserisci("Non sono definiti valori di resistenza a compressione monoassiale, necessari per il calcolo.")
              Else
                oqu.Inserisci("Il numero di valori di resistenza a compressione monoassiale definiti non corrisponde con quello necessario per il calcolo.")
              End If
            End If
            Return -1
          End If
        Next
    End Select

    ' One extra mean slot when there is more than one curve, as for the base.
    Dim nd As Integer = 0
    If nc > 1 Then
      nd = 1
    End If
    Dim idQb As Integer = dp.Portate.QaacAggiungi(iaac, mc, nc, nd, False)
    ' A negative index from QaacAggiungi is passed back unchanged and nothing is zeroed.
    If idQb >= 0 Then
      dp.Portate.QaacDati(iaac, idQb).AzzeraPortate()
    End If

    If orel IsNot Nothing Then
      Dim ut As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      Dim orl As New RelEParagrafo(orel.Relazione)
      orl.Inserisci("Lo strato in cui si immorsa l'allargamento anulare si estende da quota ")
      orl.Inserisci(dp.QcZ(zmin).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ut)
      orl.Inserisci(" a quota ")
      orl.Inserisci(dp.QcZ(zmax).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ut)
      orl.Inserisci(". Segue il calcolo alla quota dell'allargamento anulare, ")
      orl.Inserisci(dp.QcZ(iqb0).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, ut)
      orl.Inserisci(".")
    End If

    Return idQb
  End Function

  ''' <summary>
  ''' Mirror of CalcolaQbConAreaBase2 for enlargement iaac. The parameters run iaac, ida here, but
  ''' CalcolaPlaac and CalcolaSDaacMobil take ida before iaac.
  ''' </summary>
  Protected Function CalcolaQaacConAreaBase2(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, ByVal ida As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Boolean

    If Not CalcolaPlaac(dp, ida, iaac, fsic, orel, Err.PattumieraErroriEsteso) Then Return False
    If Not CalcolaSDaacMobil(dp, ida, iaac, fsic, Err.PattumieraErroriEsteso) Then Return False

    ' Example: unit values 50 and 70 with a mean slot give 60 in slot 2; SDc is averaged the same
    ' way.
    If dp.Portate.QaacDati(iaac, ida).CuNumero > 0 AndAlso dp.Portate.QaacDati(iaac, ida).CdNumero > 0 Then
      Dim vs As Integer = dp.Portate.QaacDati(iaac, ida).CuNumero
      dp.Portate.QaacDati(iaac, ida)(vs) = 0
      For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
        dp.Portate.QaacDati(iaac, ida)(vs) += dp.Portate.QaacDati(iaac, ida)(i)
      Next
      dp.Portate.QaacDati(iaac, ida)(vs) /= dp.Portate.QaacDati(iaac, ida).CuNumero

      dp.Portate.QaacDati(iaac, ida).SDc(vs) = 0
      For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
        dp.Portate.QaacDati(iaac, ida).SDc(vs) += dp.Portate.QaacDati(iaac, ida).SDc(i)
      Next
      dp.Portate.QaacDati(iaac, ida).SDc(vs) /= dp.Portate.QaacDati(iaac, ida).CuNumero
    End If

    ' The area is the one stored as dp.QaacAb(iaac), reported as the net enlargement area, and is
    ' not derived from a diameter as it is for the base.
    Dim ab As Double = dp.QaacAb(iaac)

    For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero + dp.Portate.QaacDati(iaac, ida).CdNumero - 1
      dp.Portate.QaacDati(iaac, ida).Qbc(i) = dp.Portate.QaacDati(iaac, ida)(i) * ab
    Next

    If orel IsNot Nothing Then
      Dim ut As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      Dim orl As New RelEParagrafo(orel.Relazione)
      orl.Inserisci("L'area netta dell'allargamento anulare vale ")
      orl.Inserisci(ab, UMisConvenzioni.Tipologia.Superfici, orel.UMConvenzioni, ut)
      orl.Inserisci(".")
    End If

    Return True
  End Function

  ''' <summary>
  ''' Mirror of CalcolaQbConAreaBase3 for enlargement iaac, using GeoPalo.CercaIndiceQaac; the same
  ''' neutral reset runs before any check.
  ''' </summary>
  Protected Function CalcolaQaacConAreaBase3(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, ByVal ida As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, eer As IErrAscoltatoreEsteso) As Boolean

    ' Azzera indice cuc
    dp.Portate.QaacDati(iaac, ida).IndiceCuC = -1
    dp.Portate.QaacDati(iaac, ida).CoeffCuCProve = 1
    dp.Portate.QaacDati(iaac, ida).CoeffCuCPalo = 1

    ' Controllo coefficenti
    If dp.Portate.QaacDati(iaac, ida).CuNumero <= 0 Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "Non è stato eseguito il calcolo", orel, eer)
      Return False
    End If

    If dp.Portate.QaacDati(iaac, ida).CuNumero > 1 AndAlso dp.Portate.QaacDati(iaac, ida).CdNumero <= 0 Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "Non sono stati calcolati i valori medi", orel, eer)
      Return False
    End If

    Dim csip As Double
    Dim smin, smed As Double
    Dim icsi As Integer
    ' Same factor choice as for the base: factors from FsProve when UsaFsProve is on, otherwise
    ' both 1.
    If fsic.UsaFsProve Then
      If fsic.FsProve.NumeroCoppie <= 0 Then
        GeoPalo.SegnalaErroreRelMsg(Nome(True), "Coefficienti di sicurezza non definiti", orel, eer)
        Return False
      End If
      If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
        fsic.FsProve.CalcolaCsi(1, smin, smed)
      Else
        fsic.FsProve.CalcolaCsi(dp.Portate.QaacDati(iaac, ida).CuNumero, smin, smed)
      End If
      Call GeoPalo.CercaIndiceQaac(dp, iaac, ida, CDbl(smin), CDbl(smed), icsi, csip)
      dp.Portate.QaacDati(iaac, ida).IndiceCuC = icsi
      dp.Portate.QaacDati(iaac, ida).CoeffCuCProve = csip
    Else
      smed = 1
      smin = 1
      GeoPalo.CercaIndiceQaac(dp, iaac, ida, CDbl(smin), CDbl(smed), icsi, csip)
      dp.Portate.QaacDati(iaac, ida).IndiceCuC = icsi
      dp.Portate.QaacDati(iaac, ida).CoeffCuCProve = csip
    End If
    ' The pile coefficient again depends only on the pile type.
    If fsic.UsaFsPalo Then
      dp.Portate.QaacDati(iaac, ida).CoeffCuCPalo = fsic.FsPalo(dp.Palo.Tipo)
    End If

    If orel IsNot Nothing Then
      Dim ut As UMis.OpzTesto = UMis.OpzTesto.Predefinito
      Dim orl As New RelEParagrafo(orel.Relazione)
      If fsic.UsaFsProve Then
        If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
          orl.Inserisci("La portata dell'allargamento anulare calcolata vale ")
          orl.Inserisci(dp.Portate.QaacDati(iaac, ida).Qbc(0), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ut)
          If smin <> 1 AndAlso smed <> 1 Then
            orl.Inserisci(". Si applica ")
            orl.Inserisci("x", RelStileTes.RelCarTipo.Greco)
            If smin > smed Then
              orl.Inserisci("min", RelStileTes.RelPosTesto.Apice)
              orl.Inserisci(String.Format("={0:N2}", smin))
            Else
              orl.Inserisci("med", RelStileTes.RelPosTesto.Apice)
              orl.Inserisci(String.Format("={0:N2}", smed))
            End If
          End If
        Else
          orl.Inserisci("Le portate di base calcolate sono ")
          For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            If i > 0 Then orl.Inserisci(", ")
            orl.Inserisci(dp.Portate.QaacDati(iaac, ida).Qbc(i), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, ut.OpzioniNumero)
          Next
          orl.Inserisci(". Si sceglie il valore minore tra la portata minima e la portata media, applicando ")
          orl.Inserisci("x", RelStileTes.RelCarTipo.Greco)
          orl.Inserisci("min", RelStileTes.RelPosTesto.Apice)
          orl.Inserisci(String.Format("={0:N2}", smin))
          orl.Inserisci(" e ")
          orl.Inserisci("x", RelStileTes.RelCarTipo.Greco)
          orl.Inserisci("med", RelStileTes.RelPosTesto.Apice)
          orl.Inserisci(String.Format("={0:N2}", smed))
        End If
      End If
      If fsic.UsaFsPalo Then
        orl.Inserisci(". Si applica ")
        orl.Inserisci("g", RelStileTes.RelCarTipo.Greco)
        orl.Inserisci("b", RelStileTes.RelPosTesto.Apice)
        orl.Inserisci(String.Format("={0:N2}", fsic.FsPalo(dp.Palo.Tipo)))
        orl.Inserisci(". ")
      End If
      orl.Inserisci("Portata di calcolo: ")
      ' Design value reported as the unindexed Qbc over CoeffCuC, with SDc, through
      ' GeoPalo.AggiungiTestoQb.
      Dim tq As Double = dp.Portate.QaacDati(iaac, ida).Qbc / dp.Portate.QaacDati(iaac, ida).CoeffCuC
      Dim tdq As Double = dp.Portate.QaacDati(iaac, ida).SDc
      GeoPalo.AggiungiTestoQb(tq, tdq, orel.UMConvenzioni, orl, False, True)
    End If

    Return True
  End Function

  ''' <summary>
  ''' The parameterless check runs the full one with a new ErrAscoltaEccezione(Nothing, False)
  ''' listener; derived classes implement the overload that takes a listener.
  ''' </summary>
  Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
    Dim aa As New ErrAscoltaEccezione(Nothing, False)
    Return Controlla(aa)
  End Function
  Public MustOverride Function Controlla(aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla

  ''' <summary>
  ''' Crea una copia dell'oggetto
  ''' </summary>
  ''' <remarks>La copia è superficiale, non copia il collegamento con i dati del palo</remarks>
  Public MustOverride Function Clone() As GeoPaloMetQb
  ''' <summary>
  ''' ICloneable member kept private and routed to the typed Clone, so both paths give the same
  ''' copy.
  ''' </summary>
  Private Function CloneObj() As Object Implements System.ICloneable.Clone
    Return Clone()
  End Function

  ''' <summary>
  ''' Any non-null GeoPaloMetQb, of any derived type, is equal to this one; the base compares no
  ''' fields.
  ''' </summary>
  Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean

    If obj Is Nothing Then Return False

    Dim mp As GeoPaloMetQb = TryCast(obj, GeoPaloMetQb)
    If mp Is Nothing Then Return False

    Return True
  End Function

  Public Overloads Shared Operator =(ByVal a As GeoPaloMetQb, ByVal b As GeoPaloMetQb) As Boolean
    ' A null left operand equals only a null right operand. So Nothing = Nothing is True and
    ' Nothing <> Nothing is False.
    If a Is Nothing Then Return b Is Nothing
    ' With a non-null left operand the result comes from Equals, so a = Nothing is False.
    Return a.Equals(CType(b, Object))
  End Operator
  Public Overloads Shared Operator <>(ByVal a As GeoPaloMetQb, ByVal b As GeoPaloMetQb) As Boolean
    ' Defined as the negation of =, so the two operators always agree, Nothing included.
    Return Not a = b
  End Operator

  ''' <summary>
  ''' Writes an element with no content, carrying only versione = "1.0"; the attribute is written in
  ''' ns_uri as well.
  ''' </summary>
  Public Overridable Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("GeoPaloMetQb", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")

    wrt.WriteEndElement()
  End Sub

  Public Overridable Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

    ' The reader must sit on the GeoPaloMetQb element start; otherwise the exception reports the
    ' expected and the found name.
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQb" Then Throw New ErrXmlConvNomeElementoException("GeoPaloMetQb", rdr.LocalName)

    'Legge gli attributi
    If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQb", "versione")
    ' versione must be the first attribute and equal "1.0"; any other value throws a version
    ' exception.
    If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetQb", rdr.Value)

    ' Skip on an attribute moves past the whole owning element, so the caller continues at the
    ' next node after it.
    rdr.Skip()

  End Sub
  ''' <summary>
  ''' Example: "ns" gives "ns:GeoPaloMetQb", while Nothing or "" gives the bare name.
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "GeoPaloMetQb"
    Else
      Return ns_prefix + ":GeoPaloMetQb"
    End If
  End Function

End Class
