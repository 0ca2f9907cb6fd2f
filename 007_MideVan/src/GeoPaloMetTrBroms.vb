''' <summary>
''' Metodo di Broms per il calcolo della resistenza laterale media per trivellati
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoPaloMetTrBroms
  Inherits GeoPaloMetTr
  ''' <summary>
  ''' Metodi di calcolo disponibili per determinare la pressione limite laterale
  ''' </summary>
  <Serializable()> _
  Public Enum MetodoPl
    ''' <summary>
    ''' Metodo determinato automaticamente in base ai tipi di terreno
    ''' </summary>
    DaClassificazione = 0
    ''' <summary>
    ''' Terreno non coesivo
    ''' </summary>
    TerrenoNonCoesivo = 1
    ''' <summary>
    ''' Terreno coesivo
    ''' </summary>
    TerrenoCoesivo = 2
  End Enum
  ''' <summary>
  ''' Restituisce una stringa contenente il nome del metodo
  ''' </summary>
  Public Overloads Shared Function Nome() As String
    Return "Broms"
  End Function
  ''' <summary>
  ''' Restituisce una stringa contenente la descrizione del metodo
  ''' </summary>
  Public Overloads Shared Function Descrizione() As String
    Return "La resistenza trasversale laterale viene calcolata secondo le indicazioni riportate nella teoria sviluppata da Broms (1964). " & _
           "Questo metodo propone due approcci differenti per terreni coesivi e non coesivi."
  End Function
  ''' <summary>
  ''' Inserisce la descrizione del metodo nella relazione
  ''' </summary>
  Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
    ' Writes the descriptive paragraph run by run so that subscripts and the Greek sigma each get
    ' their own style, then appends the two formulas through RelFormula after the text.
    Dim rp As New RelEParagrafo(rl)
    rp.Inserisci("La teoria pubblicata da Broms nel 1964 propone due approcci differenti per terreni coesivi e non coesivi. ")
    rp.Inserisci("Per terreni sciolti, propone una distribuzione di resistenza ultima pari a tre " & _
                 "volte la pressione di resistenza passiva valutata secondo la teoria di Rankine, p")
    rp.Inserisci("l", RelStileTes.RelPosTesto.Pedice)
    rp.Inserisci(" = 3K")
    rp.Inserisci("p", RelStileTes.RelPosTesto.Pedice)
    rp.Inserisci("s", RelStileTes.RelCarTipo.Greco)
    rp.Inserisci("'")
    rp.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
    rp.Inserisci(". Per terreni coesivi, propone una distribuzione di p")
    rp.Inserisci("l", RelStileTes.RelPosTesto.Pedice)
    rp.Inserisci(" che vede un tratto nullo per i primi 1.5 diametri dalla superficie, " & _
                 "seguito da un tratto con valore di resistenza pari a 9s")
    rp.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
    rp.Inserisci(" (resistenza al taglio non drenata) per profondità maggiori.")
    RelFormula(rl)
  End Sub
  ''' <summary>
  ''' Emits two formula paragraphs, the non-cohesive limit pressure 3 Kp σ'v0 and the cohesive one 9
  ''' su. Every styled fragment is a fresh RelTesto because each run carries its own style. Each
  ''' paragraph is created without the target and handed to rl.Aggiungi only once it is complete.
  ''' </summary>
  Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
    Dim rp As New RelEParagrafo
    Dim rt As New RelTesto
    rt.Stringa = "p"
    rp.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = "lim"
    ' Each styled run calls StileCrea before setting a Stile property; plain runs skip both steps.
    rt.StileCrea()
    rt.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
    rp.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = " = "
    rp.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = "3 K"
    rp.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = "p"
    rt.StileCrea()
    rt.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
    rp.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = " "
    rp.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = "s"
    rt.StileCrea()
    rt.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
    rp.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = "'"
    rp.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = "v0"
    rt.StileCrea()
    rt.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
    rp.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = " (terreno non coesivo)"
    rp.Inserisci(rt)
    rl.Aggiungi(rp)

    rp = New RelEParagrafo
    rt = New RelTesto
    rt.Stringa = "p"
    rp.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = "lim"
    rt.StileCrea()
    rt.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
    rp.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = " = "
    rp.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = "9 s"
    rp.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = "u"
    rt.StileCrea()
    rt.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
    rp.Inserisci(rt)
    rt = New RelTesto
    rt.Stringa = " (terreno coesivo)"
    rp.Inserisci(rt)
    rl.Aggiungi(rp)
  End Sub
  ''' <summary>
  ''' Determina se il metodo è indicato per il terreno specificato
  ''' </summary>
  ''' <param name="ms">Modalità di esecuzione del palo</param>
  ''' <param name="ct">Tipo di terreno</param>
  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
    ' Only coarse- and fine-grained soils can be rated Indicato, and then only for the execution
    ' modes listed. Any other category or mode falls through to NonIndicato, including highly
    ' organic soil, which the calculation otherwise treats as cohesive.
    If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa OrElse _
       ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine Then
      Select Case ms
        Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato : Return Geo.MCalIndicazione.Indicato
        Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua : Return Geo.MCalIndicazione.Indicato
        Case Geo.ModEsecPalo.Micropalo : Return Geo.MCalIndicazione.Indicato
      End Select
    End If
    Return Geo.MCalIndicazione.NonIndicato
  End Function
  ''' <summary>
  ''' Determina se il metodo è indicato per il terreno specificato
  ''' </summary>
  ''' <param name="ms">Modalità di esecuzione del palo</param>
  ''' <param name="ct">Tipo di terreno</param>
  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
    ' Rock classes are rated NonIndicato for every execution mode.
    Return Geo.MCalIndicazione.NonIndicato
  End Function

  Public Sub New()
    ' The default mode chooses cohesive or non-cohesive behaviour per layer from its
    ' classification at calculation time.
    Me.New(MetodoPl.DaClassificazione)
  End Sub
  Public Sub New(ByVal mpl As MetodoPl)
    m_mpl = mpl
  End Sub
  ''' <summary>
  ''' Used by Clone: the base constructor copies the base part, then the mode is copied.
  ''' </summary>
  Public Sub New(ByVal m As GeoPaloMetTrBroms)
    MyBase.New(m)
    m_mpl = m.m_mpl
  End Sub

  'tipo di metodo di calcolo per la Pl
  Private m_mpl As MetodoPl
  ''' <summary>
  ''' Setting TerrenoNonCoesivo or TerrenoCoesivo here makes CalcolaTr and CalcolaPl skip the
  ''' classification test; Imposta sets it back to DaClassificazione.
  ''' </summary>
  Public Property MetPl() As MetodoPl
    Get
      Return m_mpl
    End Get
    Set(ByVal value As MetodoPl)
      m_mpl = value
    End Set
  End Property

  ''' <summary>
  ''' Broms limit for non-cohesive soil is 3 times the Rankine passive coefficient Kp = (1 + sin φ)
  ''' / (1 − sin φ), times σ'v0, with φ given in degrees. Example: φ = 30° gives sin 0.5 and Kp =
  ''' 1.5 / 0.5 = 3, so σ'v0 = 100 yields 900. φ = 0 gives Kp = 1 and 300.
  ''' </summary>
  Shared Function CalcolaPlNonCoe(ByVal s1v0 As Double, ByVal fi As Double) As Double
    Dim k As Double
    Dim k1 As Double
    Dim k2 As Double

    k = 0
    fi = fi * (Math.PI / 180) 'radianti
    k1 = 1 - Math.Sin(fi)
    k2 = 1 + Math.Sin(fi)
    ' If 1 − sin φ is not positive, as at φ = 90°, k stays 0 and the result is 0 instead of a
    ' division by zero.
    If k1 > 0 Then k = k2 / k1
    Return 3 * s1v0 * k
  End Function
  ''' <summary>
  ''' Broms limit for cohesive soil: 0 while z lies above z0p − 1.5 dp, and 9 su at or below that
  ''' level, so z is compared as a coordinate growing upward. Example: z0p = 0 and dp = 0.6 give a
  ''' threshold of −0.9. z = −0.5 yields 0, while z = −1.2 with su = 50 yields 450.
  ''' </summary>
  Shared Function CalcolaPlCoe(ByVal z As Double, ByVal z0p As Double, _
                               ByVal dp As Double, ByVal su As Double) As Double
    If z > z0p - 1.5 * dp Then Return 0
    Return 9 * su
  End Function
  ''' <summary>
  ''' Non-cohesive branch of CalcolaPl. For each of the CuNumero values of the layer at point iqc,
  ''' it takes φ from the stratum (0 if the point has no stratum) and applies the soil safety factor
  ''' when UsaFsTerreno is set. It then stores 3 Kp σ'v in QcPlc(k, iqc). σ'v comes from the point,
  ''' not from k, so only φ varies between entries.
  ''' </summary>
  Private Function CalcolaPlNon(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, _
                                ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, _
                                ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim z As Double
    Dim fi() As Double
    Dim s1v0() As Double
    Dim k As Integer
    Dim pl As Double
    Dim ot As UMis.OpzTesto

    z = dp.QcZ(iqc).Coordinata
    ' Arrays are sized by CuNumero so the report can show the inputs behind each stored value.
    ReDim fi(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
    ReDim s1v0(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
    For k = 0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
      fi(k) = 0
      If dp.QcStrato(iqc) IsNot Nothing Then
        fi(k) = dp.QcStrato(iqc).Fi(k)
        ' The corrected value replaces the raw one, which is why the report marks φ with subscript
        ' d instead of k when the factor is used.
        If fsic.UsaFsTerreno Then fi(k) = fsic.FsTerreno.FiCorretto(fi(k))
      End If
      s1v0(k) = dp.QcTensSigma1v(iqc)
      pl = CalcolaPlNonCoe(s1v0(k), fi(k))
      dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(k, iqc) = pl
    Next
    ' With a single value, one sentence gives φ, σ'v and the pressure. With several, a table
    ' follows: a gray header row, then one row per value with φ and σ'v. After the table comes a
    ' paragraph listing the pressures separated by commas, with a single unit symbol at the end.
    If rel IsNot Nothing Then
      ot = UMis.OpzTesto.Predefinito
      Dim rp As RelEParagrafo
      Dim rtb As RelETabella
      Dim rt As RelTabRiga
      Dim rc As RelTabCella
      rp = New RelEParagrafo(rel.Relazione)
      If dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
        rp.Inserisci("L'angolo di resistenza al taglio ")
        rp.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        rp.Inserisci("' ")
        If fsic.UsaFsTerreno Then
          rp.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
        Else
          rp.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
        End If
        rp.Inserisci(" vale ")
        rp.Inserisci(fi(0), UMisGrandezza.AngoloPiano, rel.UMSistema, ot.OpzioniNumero)
        rp.Inserisci(". La tensione verticale efficace vale ")
        rp.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        rp.Inserisci("'")
        rp.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
        rp.Inserisci(" = ")
        rp.Inserisci(s1v0(0), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot)
        rp.Inserisci(". ")
        rp.Inserisci("La pressione limite laterale calcolata vale ")
        ' Reads the stored result back from QcPlc, so the report shows exactly what the
        ' calculation left there.
        rp.Inserisci(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot)
        rp.Inserisci(".")
      Else
        rtb = New RelETabella(rel.Relazione)
        rt = New RelTabRiga(rtb)
        rc = New RelTabCella(rt)
        rc.StileCrea()
        rc.Stile.SfoColore = Drawing.Color.LightGray
        rc.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        rc.Inserisci("' ")
        If fsic.UsaFsTerreno Then
          rc.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
        Else
          rc.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
        End If
        rc.Inserisci(UMisGrandezza.AngoloPiano, rel.UMSistema, ot.OpzioniSimbolo)
        rc = New RelTabCella(rt)
        rc.StileCrea()
        rc.Stile.SfoColore = Drawing.Color.LightGray
        rc.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        rc.Inserisci("'")
        rc.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
        rc.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot.OpzioniSimbolo)
        For k = 0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
          rt = New RelTabRiga(rtb)
          rc = New RelTabCella(rt)
          rc.Inserisci(fi(k), UMisGrandezza.AngoloPiano, rel.UMSistema, ot.OpzioniNumero)
          rc = New RelTabCella(rt)
          rc.Inserisci(s1v0(k), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot.OpzioniNumero)
        Next
        rp = New RelEParagrafo(rel.Relazione)
        rp.Inserisci("I valori di pressione limite laterale calcolati sono: ")
        For k = 0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
          If k > 0 Then rp.Inserisci(", ")
          rp.Inserisci(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(k, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot.OpzioniNumero)
        Next
        rp.Inserisci(" ")
        rp.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot.OpzioniSimbolo)
        rp.Inserisci(".")
      End If
    End If
    Return True
  End Function
  ''' <summary>
  ''' Cohesive branch of CalcolaPl. For each value it takes su (0 without a stratum) and corrects it
  ''' with the soil safety factor when requested. It then stores 0 or 9 su, depending on the point's
  ''' level relative to z0p minus 1.5 times the average diameter QcDiamPaloPlMed. The report mirrors
  ''' CalcolaPlNon but lists su only.
  ''' </summary>
  Private Function CalcolaPlCoe(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, _
                                ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, _
                                ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim z As Double
    Dim z0p As Double
    Dim dp_media As Double
    Dim su() As Double
    Dim k As Integer
    Dim pl As Double
    Dim ot As UMis.OpzTesto

    z = dp.QcZ(iqc).Coordinata
    z0p = dp.PaTerZ0
    ' The zero band is sized with this average diameter, not with a diameter taken at z.
    dp_media = dp.QcDiamPaloPlMed

    ReDim su(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
    For k = 0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
      su(k) = 0
      If dp.QcStrato(iqc) IsNot Nothing Then
        su(k) = dp.QcStrato(iqc).Su(k)
        If fsic.UsaFsTerreno Then su(k) = fsic.FsTerreno.SuCorretto(su(k))
      End If
      ' Resolves to the shared four-argument overload, not to this instance method.
      pl = CalcolaPlCoe(z, z0p, dp_media, su(k))
      dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(k, iqc) = pl
    Next
    If rel IsNot Nothing Then
      ot = UMis.OpzTesto.Predefinito
      Dim rp As RelEParagrafo
      Dim rtb As RelETabella
      Dim rt As RelTabRiga
      Dim rc As RelTabCella
      rp = New RelEParagrafo(rel.Relazione)
      If dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
        rp.Inserisci("La resistenza al taglio non drenata ")
        rp.Inserisci("s")
        rp.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
        If fsic.UsaFsTerreno Then
          rp.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
        Else
          rp.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
        End If
        rp.Inserisci(" vale ")
        rp.Inserisci(su(0), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot)
        rp.Inserisci(". ")
        rp.Inserisci("La pressione limite laterale calcolata vale ")
        rp.Inserisci(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot)
        rp.Inserisci(".")
      Else
        rtb = New RelETabella(rel.Relazione)
        rt = New RelTabRiga(rtb)
        rc = New RelTabCella(rt)
        rc.StileCrea()
        rc.Stile.SfoColore = Drawing.Color.LightGray
        rc.Inserisci("s")
        rc.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
        If fsic.UsaFsTerreno Then
          rc.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
        Else
          rc.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
        End If
        rc.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot.OpzioniSimbolo)
        For k = 0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
          rt = New RelTabRiga(rtb)
          rc = New RelTabCella(rt)
          rc.Inserisci(su(k), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot.OpzioniNumero)
        Next
        rp = New RelEParagrafo(rel.Relazione)
        rp.Inserisci("I valori di pressione limite laterale calcolati sono: ")
        For k = 0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
          If k > 0 Then rp.Inserisci(", ")
          rp.Inserisci(dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(k, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot.OpzioniNumero)
        Next
        rp.Inserisci(" ")
        rp.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, ot.OpzioniSimbolo)
        rp.Inserisci(".")
      End If
    End If
    Return True
  End Function
  ''' <summary>
  ''' Computes the limit lateral pressure at point iqc for data set ida. Stored values are zeroed
  ''' first, so any early True return, such as on liquefaction, leaves zero pressure. The soil
  ''' behaviour is then chosen, the data checked, and the work delegated to CalcolaPlNon or
  ''' CalcolaPlCoe.
  ''' </summary>
  Protected Overrides Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, _
                                         ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim mpl As MetodoPl
    Dim k As Integer
    Dim rp As RelEParagrafo

    ' A negative layer index skips the reset; the missing-soil error is raised below only in
    ' classification mode.
    If dp.QcStratoInd(iqc) >= 0 Then
      For k = 0 To dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
        dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(k, iqc) = 0
      Next
    End If
    mpl = m_mpl

    ' Fine-grained and highly organic soil of type Terreno count as cohesive. Every other case,
    ' including non-Terreno types, is treated as non-cohesive. Example: a TerraAGranaGrossa layer
    ' goes to CalcolaPlNon.
    If mpl = MetodoPl.DaClassificazione Then
      If iqc < 0 OrElse dp.QcStrato(iqc) Is Nothing Then
        GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota indicata", rel, eer)
        Return False
      End If
      ' The same test is repeated in CalcolaTr.
      If dp.QcStrato(iqc).Tipo = Geo.TipoTerreno.Terreno AndAlso _
         (dp.QcStrato(iqc).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine OrElse _
         dp.QcStrato(iqc).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica) Then
        mpl = MetodoPl.TerrenoCoesivo
      Else
        mpl = MetodoPl.TerrenoNonCoesivo
      End If
    End If
    If mpl = MetodoPl.TerrenoNonCoesivo Then
      ' The integer passed is 1 on the non-cohesive path and 2 otherwise, the same values
      ' CalcolaTr passes to CalcolaTrConSommaPl1.
      If Not ControllaDatiPerTr(dp, ida, iqc, 1, rel, eer) Then Return False
    Else
      If Not ControllaDatiPerTr(dp, ida, iqc, 2, rel, eer) Then Return False
    End If

    ' On liquefaction the zeros written above are kept and True is returned, so the calculation
    ' continues with no lateral resistance at this point.
    If Not dp.QcLiqOk(iqc) Then
      If rel IsNot Nothing Then
        rp = New RelEParagrafo(rel.Relazione)
        rp.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
      End If
      Return True
    End If

    ' Both an explicit TerrenoCoesivo mode and the classified cohesive case reach CalcolaPlCoe.
    If mpl = MetodoPl.TerrenoNonCoesivo Then
      Return CalcolaPlNon(dp, ida, iqc, fsic, rel, eer)
    End If
    Return CalcolaPlCoe(dp, ida, iqc, fsic, rel, eer)
  End Function
  ''' <summary>
  ''' Calcolo della resistenza laterale media relativa ad uno strato di terreno
  ''' </summary>
  Public Overrides Function CalcolaTr(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                      ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, _
                                      ByVal eer As IErrAscoltatoreEsteso) As Boolean
    ' Chooses the soil behaviour for stratum ist from StTerreno(ist), using the same test as
    ' CalcolaPl, then runs the three CalcolaTrConSommaPl steps in order. Step 1 returns the point
    ' index iqc, negative on failure, and steps 2 and 3 take that index. Any failing step ends the
    ' chain with False.
    Dim iqc As Integer
    Dim mpl As MetodoPl

    iqc = -1
    mpl = m_mpl
    ' When the stratum has no soil and the mode is DaClassificazione, mpl keeps that value and the
    ' Else branch below passes 2.
    If mpl = MetodoPl.DaClassificazione AndAlso dp.StTerreno(ist) IsNot Nothing Then
      If dp.StTerreno(ist).Tipo = Geo.TipoTerreno.Terreno AndAlso _
         (dp.StTerreno(ist).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine OrElse _
         dp.StTerreno(ist).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica) Then
        mpl = MetodoPl.TerrenoCoesivo
      Else
        mpl = MetodoPl.TerrenoNonCoesivo
      End If
    End If
    If mpl = MetodoPl.TerrenoNonCoesivo Then
      iqc = CalcolaTrConSommaPl1(dp, ist, Geo.MCalPaloTr.Broms, 1, fsic, orel, eer)
    Else
      iqc = CalcolaTrConSommaPl1(dp, ist, Geo.MCalPaloTr.Broms, 2, fsic, orel, eer)
    End If
    If iqc < 0 Then Return False
    If Not CalcolaTrConSommaPl2(dp, ist, iqc, fsic, orel, eer) Then Return False

    Return CalcolaTrConSommaPl3(dp, ist, iqc, fsic, orel, eer)
  End Function
  ''' <summary>
  ''' Rates suitability for stratum ist and writes the outcome to the report. Missing soil and
  ''' non-Terreno types are rejected with a message; otherwise the shared rating for the pile type
  ''' and soil class is written. When cdd is set, the rating drops to NonIndicato if the needed data
  ''' is absent: su values for fine-grained or highly organic soil, φ values otherwise.
  ''' </summary>
  Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
    ' The method name goes into the report first, ahead of any rating or error text.
    GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

    Dim ct As GeoClasseTerreno
    Dim ris As Geo.MCalIndicazione
    Dim tr As GeoTerreno

    tr = dp.StTerreno(ist)
    If tr Is Nothing Then
      GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If
    If tr.Tipo <> Geo.TipoTerreno.Terreno Then
      GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If
    ris = GeoPaloMetTrBroms.Indicato(dp.Palo.Tipo, tr.ClasseTerreno)
    GeoPalo.AggiungiTestoRelIdoneita(ris, rl)
    If cdd Then
      ct = tr.ClasseTerreno
      If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine OrElse _
         tr.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica Then
        If tr.SuNumero <= 0 Then
          GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di resistenza al taglio non drenata.", rl)
          Return Geo.MCalIndicazione.NonIndicato
        End If
      Else
        If tr.FiNumero <= 0 Then
          GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di angolo di resistenza al taglio.", rl)
          Return Geo.MCalIndicazione.NonIndicato
        End If
      End If
    End If

    Return ris
  End Function
  ''' <summary>
  ''' Ignores its arguments and always returns to classification mode.
  ''' </summary>
  Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
    m_mpl = MetodoPl.DaClassificazione
  End Sub

  Public Overrides Function Nome(ByVal ns As Boolean) As String
    ' With ns True the bare name is returned, as used in this class's report and error calls;
    ' otherwise a quoted sentence such as Metodo "Broms". is returned.
    If ns Then Return GeoPaloMetTrBroms.Nome()
    Return String.Format("Metodo ""{0}"".", GeoPaloMetTrBroms.Nome)
  End Function
  Public Overrides Function Descrizione(ByVal ino As Boolean) As String
    ' Nome() here is the shared overload, so the text reads Metodo Broms. followed by the shared
    ' description.
    If ino Then Return "Metodo " & Nome() & ". " & GeoPaloMetTrBroms.Descrizione()
    Return GeoPaloMetTrBroms.Descrizione()
  End Function
  Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
    ' Returns 0 whatever the state; no check is made on m_mpl.
    Return 0
  End Function

  Public Overrides Function Clone() As GeoPaloMetTr
    Return New GeoPaloMetTrBroms(Me)
  End Function
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Base state is compared first, then the runtime type, then the mode, so two instances
    ' differing only in MetPl are unequal.
    If Not MyBase.Equals(obj) Then Return False
    If obj Is Nothing Then Return False
    If Not TypeOf (obj) Is GeoPaloMetTrBroms Then Return False
    Dim m As GeoPaloMetTrBroms = obj
    If m_mpl <> m.m_mpl Then Return False
    Return True
  End Function
  ''' <summary>
  ''' A Nothing left operand equals only a Nothing right operand, so Nothing &lt;&gt; Nothing is
  ''' False.
  ''' </summary>
  Public Overloads Shared Operator =(ByVal a As GeoPaloMetTrBroms, ByVal b As GeoPaloMetTrBroms) As Boolean
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)
  End Operator
  Public Overloads Shared Operator <>(ByVal a As GeoPaloMetTrBroms, ByVal b As GeoPaloMetTrBroms) As Boolean
    ' Negates =, so the Nothing handling described above applies here as well.
    Return Not a = b
  End Operator
  ''' <summary>
  ''' Writes a GeoPaloMetTrBroms element with the attributes versione and mpl (the enum as an
  ''' integer) and nests the base class content inside it. This order puts versione first, which
  ''' ConvertiDaXml requires.
  ''' </summary>
  Public Overrides Sub ConvertiInXml(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)
    Const ver As String = "1.0"
    wrt.WriteStartElement("GeoPaloMetTrBroms", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, ver)
    wrt.WriteAttributeString("mpl", ns_uri, Xml.XmlConvert.ToString(CInt(m_mpl)))
    MyBase.ConvertiInXml(wrt, ns_uri)
    wrt.WriteEndElement()
  End Sub
  Public Overrides Sub ConvertiDaXml(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String)
    If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetTrBroms" Then _
      Throw New ErrXmlConvNomeElementoException("GeoPaloMetTrBroms", rdr.LocalName)
    'Attributi
    If rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione" Then
      ' The first attribute must be versione with value 1.0; otherwise an exception is thrown
      ' before any state is changed.
      If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetTrBroms", rdr.Value)
    Else
      Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetTrBroms", "versione")
    End If
    ' Remaining attributes are scanned in any order. Unknown names are ignored, and a missing mpl
    ' leaves the current mode unchanged.
    Do While rdr.MoveToNextAttribute()
      Select Case rdr.LocalName
        Case "mpl" : m_mpl = Xml.XmlConvert.ToInt32(rdr.Value)
      End Select
    Loop
    ' Returns the reader to the element so that Depth refers to it in the child loop.
    rdr.MoveToElement()

    Dim prf As Integer = rdr.Depth
    rdr.Read()
    ' An element with no children ends here, leaving the base state as it was.
    If rdr.Depth <= prf Then Exit Sub

    Do
      ' Only the first child element is handed to the base class; the loop then stops after
      ' XmlEsciDaElemento receives the parent depth prf.
      If rdr.NodeType = Xml.XmlNodeType.Element Then
        MyBase.ConvertiDaXml(rdr, ns_uri)
        XmlConv.XmlEsciDaElemento(rdr, prf)
        Exit Do
      End If
      rdr.Read()
    Loop While rdr.Depth > prf
  End Sub
  Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' Without a prefix the bare local name is returned; otherwise the name is returned as
    ' prefix:GeoPaloMetTrBroms.
    If String.IsNullOrEmpty(ns_prefix) Then Return "GeoPaloMetTrBroms"
    Return ns_prefix & ":GeoPaloMetTrBroms"
  End Function
End Class
