' Writes the sliding-resistance and partial-safety-factor sections of a shallow-foundation
' calculation report, and holds the option objects those sections and the calculation read. Every
' paragraph and table is created on the report object in OpzRelazione.Relazione, and each row and
' cell is created with its parent table or row passed in. Numbers and unit symbols are formatted
' through the OpzRelazione unit conventions. The table routines never merge header cells, so in
' every data row the cell count, including any column span, has to equal the header count.
' OpzCalcolo carries the calculation settings and checks their ranges through Controlla, which
' reports to an error listener.
Imports System.Drawing
Imports MideVan.UMis
Imports MideVan.UMisConvenzioni
Partial Public Module GeoFondSup


  ''' <summary>
  ''' The members have explicit numbers from 0 to 3 and the type is Serializable, so stored data
  ''' keeps the numeric value; renumbering a member would change what previously saved data means.
  ''' </summary>
  <Serializable()>
  Public Enum InstabilitaFondazione
    ''' <summary>
    ''' Non presente
    ''' </summary>
    Nessuno = 0
    ''' <summary>
    ''' Sollevamento fondazione
    ''' </summary>
    NTrazione = 1
    ''' <summary>
    ''' Instabilità taglio, momento = 0
    ''' </summary>
    NNulloEMomento = 2
    ''' <summary>
    ''' Ri-calcolo con area ridotta nulla
    ''' </summary>
    AreaRidottaNulla = 3
  End Enum

  ''' <summary>
  ''' Because the class is Serializable, every field is serialized, including the object held in
  ''' m_rel, so the runtime type of that object also has to be serializable for an instance to
  ''' serialize.
  ''' </summary>
  <Serializable()>
  Public NotInheritable Class OpzRelazione

    ''' <summary>
    ''' The report object passed as the parent of every paragraph and table that the report routines
    ''' below create.
    ''' </summary>
    Private m_rel As IRelInsElementi
    ''' <summary>
    ''' Unit conventions used both to write unit symbols in table headers and to format numeric
    ''' values in table cells.
    ''' </summary>
    Private m_umc As UMisConvenzioni
    Private m_usp As UMisSistema
    ''' <summary>
    ''' Image size in pixels, 800 by default; neither the constructor nor the setter enforces a
    ''' range.
    ''' </summary>
    Private m_dip As Integer

    ''' <summary>
    ''' Inclusion flags for the descriptions of calculation method, foundation and soil; the
    ''' constructor sets all three to True.
    ''' </summary>
    Private m_ins_dmca As Boolean
    Private m_ins_dfon As Boolean
    Private m_ins_dter As Boolean

    ''' <summary>
    ''' The report object is stored without a check, so a Nothing here only shows up when a report
    ''' routine passes it to a paragraph or table constructor.
    ''' </summary>
    Public Sub New(ByVal rel As IRelInsElementi)
      m_rel = rel
      m_umc = UMisConvenzioni.Predefinito
      m_usp = UMisSistema.Predefinito
      m_dip = 800

      m_ins_dmca = True
      m_ins_dfon = True
      m_ins_dter = True
    End Sub

#Region "Proprietà"

    Public Property Relazione() As IRelInsElementi
      Get
        Return m_rel
      End Get
      Set(ByVal value As IRelInsElementi)
        m_rel = value
      End Set
    End Property

    Public Property UMConvenzioni() As UMisConvenzioni
      Get
        Return m_umc
      End Get
      Set(ByVal value As UMisConvenzioni)
        m_umc = value
      End Set
    End Property

    Public Property UMSistema() As UMisSistema
      Get
        Return m_usp
      End Get
      Set(ByVal value As UMisSistema)
        m_usp = value
      End Set
    End Property

    Public Property PixelImmagini() As Integer
      Get
        Return m_dip
      End Get
      Set(ByVal value As Integer)
        m_dip = value
      End Set
    End Property

    ''' <summary>
    ''' Specifica se inserire la descrizione del metodo di calcolo.
    ''' </summary>
    Public Property InserisciDescrizioneMetodoCalcolo() As Boolean
      Get
        Return m_ins_dmca
      End Get
      Set(ByVal value As Boolean)
        m_ins_dmca = value
      End Set
    End Property

    ''' <summary>
    ''' Specifica se inserire la descrizione della fondazione.
    ''' </summary>
    Public Property InserisciDescrizioneFondazione() As Boolean
      Get
        Return m_ins_dfon
      End Get
      Set(ByVal value As Boolean)
        m_ins_dfon = value
      End Set
    End Property

    ''' <summary>
    ''' Specifica se inserire la descrizione del terreno.
    ''' </summary>
    Public Property InserisciDescrizioneTerreno() As Boolean
      Get
        Return m_ins_dter
      End Get
      Set(ByVal value As Boolean)
        m_ins_dter = value
      End Set
    End Property

#End Region ' Proprietà

  End Class

  ''' <summary>
  ''' Writes an introductory paragraph and an 8-column table of undrained shear strength, adhesion,
  ''' sliding factors and base and side resistances, then a second paragraph and a 4-column table
  ''' comparing the design sliding resistance with the applied action. dc(i) supplies the safety
  ''' factors of load case i. dsc(i) holds the results for that case, with one table row per array
  ''' element, so a case can produce several rows.
  ''' </summary>
  Public Sub DescrizioneRisultati( _
    ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
    ByVal dsc As IList(Of GeoDatiFondSupResScorNonDrenata()), _
    ByVal ocal As GeoFondSup.OpzCalcolo, ByVal orel As GeoFondSup.OpzRelazione)

    Dim nmax As Integer
    ' Significant-digit rounding is set once here and applies to every number formatted with
    ' tms.OpzioniNumero in both tables.
    Dim tms As OpzTesto = OpzTesto.Predefinito
    tms.OpzioniNumero.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.CifreSignificative

    Dim rp As RelEParagrafo = Nothing
    Dim rtc As RelTabCella
    Dim rtr As RelTabRiga
    Dim ret As RelETabella = Nothing

    rtr = Nothing
    rtc = Nothing

    ' Only cases present in both lists are reported: with 3 load cases in dc and 2 result arrays
    ' in dsc, nmax is 2 and the third case is skipped.
    nmax = Math.Min(dsc.Count, dc.Count)

    rp = New RelEParagrafo(orel.Relazione)
    rp.Inserisci("Le seguenti tabelle elencano il valore della resistenza al taglio non drenata, ")
    rp.Inserisci("dell'aderenza fondazione-terreno, ")
    rp.Inserisci("e della resistenza disponibile sul piano di posa e sulle pareti laterali.")

    ' Header row of 8 cells: case label, the Greek-g factor subscripted su, s with subscript u
    ' plus the stress unit, a plus the stress unit, two Greek-g factors subscripted R;h and R;e,
    ' then R with subscript h and R with subscript e, each followed by the force unit.
    ret = New RelETabella(orel.Relazione)
    rtr = New RelTabRiga(ret)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("Caso")
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    rtc.Inserisci("su", RelStileTes.RelPosTesto.Pedice)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("s")
    rtc.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
    ' This overload writes the unit symbol for the stress type under the report's conventions
    ' rather than a number.
    rtc.Inserisci(Tipologia.Tensioni, orel.UMConvenzioni, tms.OpzioniSimbolo)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("a ")
    rtc.Inserisci(Tipologia.Tensioni, orel.UMConvenzioni, tms.OpzioniSimbolo)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    rtc.Inserisci("R;h", RelStileTes.RelPosTesto.Pedice)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    rtc.Inserisci("R;e", RelStileTes.RelPosTesto.Pedice)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("R", New RelStileTes(False, True))
    rtc.Inserisci("h", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
    rtc.Inserisci(" ")
    rtc.Inserisci(Tipologia.Forze, orel.UMConvenzioni, tms.OpzioniSimbolo)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("R", New RelStileTes(False, True))
    rtc.Inserisci("e", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
    rtc.Inserisci(" ")
    rtc.Inserisci(Tipologia.Forze, orel.UMConvenzioni, tms.OpzioniSimbolo)

    ' Row labels are 1-based "case-result": the third result of the second load case is labelled
    ' "2-3".
    For i As Integer = 0 To nmax - 1
      For j As Integer = 0 To dsc(i).Length - 1
        rtr = New RelTabRiga(ret)
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(String.Format("{0}-{1}", i + 1, j + 1))
        ' A result whose calculation did not complete produces the label cell plus one cell
        ' spanning 7 columns, so the row still covers the 8 header columns.
        If dsc(i)(j).CalcoloEseguitoCorrettamente Then
          rtc = New RelTabCella(rtr)
          ' A factor column shows " - " when that factor group is disabled for the case; otherwise
          ' it shows the factor with two decimals.
          If dc(i).UsaFsTerreno Then
            rtc.Inserisci(String.Format("{0:N2}", dc(i).FsTerreno.GammaSu))
          Else
            rtc.Inserisci(" - ")
          End If
          rtc = New RelTabCella(rtr)
          ' These overloads convert and format the value with the report's unit conventions for
          ' the given quantity type, unlike the factor cells, which are plain N2 strings.
          rtc.Inserisci(dsc(i)(j).TerSuMedio, Tipologia.Tensioni, orel.UMConvenzioni, tms.OpzioniNumero)
          rtc = New RelTabCella(rtr)
          rtc.Inserisci(dsc(i)(j).PpAdeMedio, Tipologia.Tensioni, orel.UMConvenzioni, tms.OpzioniNumero)
          rtc = New RelTabCella(rtr)
          If dc(i).UsaFsFondSup Then
            rtc.Inserisci(String.Format("{0:N2}", dc(i).FsFondSup.GammaRh))
          Else
            rtc.Inserisci(" - ")
          End If
          rtc = New RelTabCella(rtr)
          If dc(i).UsaFsFondSup Then
            rtc.Inserisci(String.Format("{0:N2}", dc(i).FsFondSup.GammaRe))
          Else
            rtc.Inserisci(" - ")
          End If
          rtc = New RelTabCella(rtr)
          rtc.Inserisci(dsc(i)(j).ScorHlimb, Tipologia.Forze, orel.UMConvenzioni, tms.OpzioniNumero)
          rtc = New RelTabCella(rtr)
          rtc.Inserisci(dsc(i)(j).ScorHlimp, Tipologia.Forze, orel.UMConvenzioni, tms.OpzioniNumero)
        Else
          rtc = New RelTabCella(rtr)
          rtc.IntervalloColonne = 7
          rtc.Inserisci("Calcolo non eseguibile.")
        End If
      Next j
    Next i

    rp = New RelEParagrafo(orel.Relazione)
    rp.Inserisci("Segue il confronto fra la resistenza a scorrimento e l'azione applicata.")

    ' Comparison table with 4 columns: case, R with subscript d, E with subscript d, and the
    ' verdict.
    ret = New RelETabella(orel.Relazione)
    rtr = New RelTabRiga(ret)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("Caso")
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("R", New RelStileTes(False, True))
    rtc.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
    rtc.Inserisci(" ")
    rtc.Inserisci(Tipologia.Forze, orel.UMConvenzioni, tms.OpzioniSimbolo)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("E", New RelStileTes(False, True))
    rtc.Inserisci("d", New RelStileTes(RelStileTes.RelCarTipo.PreDef, RelStileTes.RelPosTesto.Pedice, False, True))
    rtc.Inserisci(" ")
    rtc.Inserisci(Tipologia.Forze, orel.UMConvenzioni, tms.OpzioniSimbolo)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("Verifica")

    Dim st_R As String
    Dim st_E As String
    For i As Integer = 0 To nmax - 1
      For j As Integer = 0 To dsc(i).Length - 1
        rtr = New RelTabRiga(ret)
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(String.Format("{0}-{1}", i + 1, j + 1))
        If dsc(i)(j).CalcoloEseguitoCorrettamente Then
          ' OrdinePredefinito is raised to 1 only while the R and E strings are built and reset to
          ' 0 straight after each one, so that setting does not carry into other cells formatted
          ' later with the same options.
          tms.OpzioniNumero.OrdinePredefinito = 1
          st_R = orel.UMConvenzioni.TestoNumero(dsc(i)(j).ScorHlim, Tipologia.Forze, tms.OpzioniNumero)
          tms.OpzioniNumero.OrdinePredefinito = 0
          rtc = New RelTabCella(rtr)
          ' The same formatted strings are reused inside the verdict text, so the ratio printed in
          ' the verdict matches the R and E cells exactly.
          rtc.Inserisci(st_R)
          tms.OpzioniNumero.OrdinePredefinito = 1
          st_E = orel.UMConvenzioni.TestoNumero(dsc(i)(j).ScorHapp, Tipologia.Forze, tms.OpzioniNumero)
          tms.OpzioniNumero.OrdinePredefinito = 0
          rtc = New RelTabCella(rtr)
          rtc.Inserisci(st_E)
          rtc = New RelTabCella(rtr)
          ' The verdict branch depends only on VerOk; VerFs is printed with two decimals but is
          ' not compared here. For example, R = 120 and E = 100 with VerFs = 1.20 give "SI
          ' (120/100 = 1.20 >= 1.0)" in green.
          If dsc(i)(j).VerOk Then
            rtc.Inserisci(String.Format("SI ({0}/{1} = {2:N2} >= 1.0)", st_R, st_E, dsc(i)(j).VerFs), _
              New RelStileTes(Color.Green))
          Else
            rtc.Inserisci(String.Format("NON SODDISFATTA ({0:N2} < 1.0)", dsc(i)(j).VerFs), _
              New RelStileTes(Color.Red))
          End If
        Else
          ' A failed calculation writes a cell spanning the 2 value columns and a red "NON
          ' SODDISFATTA", which with the label makes the 4 header columns.
          rtc = New RelTabCella(rtr)
          rtc.IntervalloColonne = 2
          rtc.Inserisci("Calcolo non eseguibile.")
          rtc = New RelTabCella(rtr)
          rtc.Inserisci("NON SODDISFATTA", New RelStileTes(Color.Red))
        End If
      Next j
    Next i

  End Sub

  ''' <summary>
  ''' Writes up to two paragraphs for one load case: soil partial factors when UsaFsTerreno is set
  ''' and resistance factors when UsaFsFondSup is set. When both flags are False, nothing is added
  ''' to the report.
  ''' </summary>
  Public Sub DescrizioneCoeffSicurezza(ByVal dc As GeoDatiFondSupCasoCarico, ByVal orel As OpzRelazione)

    If dc.UsaFsTerreno Then
      Dim rp As RelEParagrafo = New RelEParagrafo(orel.Relazione)
      ' Each factor is written as a Greek g with a subscript, then "=" and the value with two
      ' decimals, separated by commas, with a full stop after the last one.
      rp.Inserisci("Si applicano i seguenti coefficienti di sicurezza parziali alle caratteristiche meccaniche del terreno: ")
      rp.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rp.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
      rp.Inserisci(String.Format("={0:N2}, ", dc.FsTerreno.GammaGt))
      rp.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rp.Inserisci("j", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
      rp.Inserisci(String.Format("={0:N2}, ", dc.FsTerreno.GammaFi))
      rp.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rp.Inserisci("c'", RelStileTes.RelPosTesto.Pedice)
      rp.Inserisci(String.Format("={0:N2}, ", dc.FsTerreno.GammaCoe))
      rp.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rp.Inserisci("su", RelStileTes.RelPosTesto.Pedice)
      rp.Inserisci(String.Format("={0:N2}, ", dc.FsTerreno.GammaSu))
      rp.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rp.Inserisci("qu", RelStileTes.RelPosTesto.Pedice)
      rp.Inserisci(String.Format("={0:N2}.", dc.FsTerreno.GammaQu))
    End If

    If dc.UsaFsFondSup Then
      Dim rp As RelEParagrafo = New RelEParagrafo(orel.Relazione)
      rp.Inserisci("Si applicano i seguenti coefficienti di sicurezza parziali alla capacità portante calcolata: ")
      rp.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rp.Inserisci("R;v", RelStileTes.RelPosTesto.Pedice)
      rp.Inserisci(String.Format("={0:N2}, ", dc.FsFondSup.GammaRv))
      rp.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rp.Inserisci("R;h", RelStileTes.RelPosTesto.Pedice)
      rp.Inserisci(String.Format("={0:N2}, ", dc.FsFondSup.GammaRh))
      rp.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rp.Inserisci("R;e", RelStileTes.RelPosTesto.Pedice)
      rp.Inserisci(String.Format("={0:N2}.", dc.FsFondSup.GammaRe))
    End If

  End Sub

  ''' <summary>
  ''' Writes an optional introductory paragraph and then two tables with one row per load case: the
  ''' action factors, and the soil, resistance and hydraulic-equilibrium factors. The columns of the
  ''' second table depend on the behaviour flags in tc.
  ''' </summary>
  Public Sub DescrizioneCoeffSicurezzaCapPort( _
    ByVal dc As IList(Of GeoDatiFondSupCasoCarico), _
    ByVal tc As Geo.Comportamento, ByVal orel As GeoFondSup.OpzRelazione, _
    ByVal desc As Boolean)

    Dim rp As RelEParagrafo = Nothing
    Dim rtc As RelTabCella
    Dim rtr As RelTabRiga
    Dim ret As RelETabella = Nothing

    rtr = Nothing
    rtc = Nothing

    ' The introductory paragraph is controlled only by desc; both tables are always written, even
    ' when dc is empty, in which case they contain only their header rows.
    If desc Then
      rp = New RelEParagrafo(orel.Relazione)
      rp.Inserisci("La seguente tabella elenca i coefficienti di sicurezza parziali, applicati alle caratteristiche meccaniche del terreno, ")
      rp.Inserisci(" alla capacità portante, alla resistenza a scorrimento e del terreno, per ciascun Caso di calcolo.")
    End If

    ' First table: 7 columns, namely case plus the favourable and unfavourable factors for G1, G2
    ' and Qi.
    ret = New RelETabella(orel.Relazione)
    rtr = New RelTabRiga(ret)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("Caso")
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    rtc.Inserisci("G1,fav", RelStileTes.RelPosTesto.Pedice)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    rtc.Inserisci("G1,sfa", RelStileTes.RelPosTesto.Pedice)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    rtc.Inserisci("G2,fav", RelStileTes.RelPosTesto.Pedice)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    rtc.Inserisci("G2,sfa", RelStileTes.RelPosTesto.Pedice)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    rtc.Inserisci("Qi,fav", RelStileTes.RelPosTesto.Pedice)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    rtc.Inserisci("Qi,sfa", RelStileTes.RelPosTesto.Pedice)

    For i As Integer = 0 To dc.Count - 1
      rtr = New RelTabRiga(ret)
      rtc = New RelTabCella(rtr)
      ' Row labels here hold only the 1-based case number, with no result index.
      rtc.Inserisci(String.Format("{0}", i + 1))
      ' A disabled action-factor group still writes 6 dash cells so the row keeps the 7 header
      ' columns.
      If dc(i).UsaFsAzioni Then
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(String.Format("{0:N2}", dc(i).FsAzioni.GammaG1Fav))
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(String.Format("{0:N2}", dc(i).FsAzioni.GammaG1Sfa))
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(String.Format("{0:N2}", dc(i).FsAzioni.GammaG2Fav))
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(String.Format("{0:N2}", dc(i).FsAzioni.GammaG2Sfa))
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(String.Format("{0:N2}", dc(i).FsAzioni.GammaQiFav))
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(String.Format("{0:N2}", dc(i).FsAzioni.GammaQiSfa))
      Else
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(" - ")
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(" - ")
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(" - ")
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(" - ")
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(" - ")
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(" - ")
      End If
    Next i


    ' Second table: 7 fixed columns (case, Greek g with subscript g, R;v, R;h, R;e, R;equ, R;upl),
    ' plus 2 when tc has Drenato and 1 when it has NonDrenato. With both flags there are 10
    ' columns, with Drenato only 9, with NonDrenato only 8.
    ret = New RelETabella(orel.Relazione)
    rtr = New RelTabRiga(ret)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("Caso")
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
    ' Bitwise test: true only when every bit of Drenato is set in tc, so tc can include both
    ' behaviours at once.
    If (tc And Geo.Comportamento.Drenato) = Geo.Comportamento.Drenato Then
      rtc = New RelTabCella(rtr)
      rtc.StileCrea()
      rtc.Stile.SfoColore = Color.LightGray
      rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rtc.Inserisci("j", RelStileTes.RelCarTipo.Greco, RelStileTes.RelPosTesto.Pedice)
      rtc = New RelTabCella(rtr)
      rtc.StileCrea()
      rtc.Stile.SfoColore = Color.LightGray
      rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rtc.Inserisci("c'", RelStileTes.RelPosTesto.Pedice)
    End If
    If (tc And Geo.Comportamento.NonDrenato) = Geo.Comportamento.NonDrenato Then
      rtc = New RelTabCella(rtr)
      rtc.StileCrea()
      rtc.Stile.SfoColore = Color.LightGray
      rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
      rtc.Inserisci("su", RelStileTes.RelPosTesto.Pedice)
    End If
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    rtc.Inserisci("R;v", RelStileTes.RelPosTesto.Pedice)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    rtc.Inserisci("R;h", RelStileTes.RelPosTesto.Pedice)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    rtc.Inserisci("R;e", RelStileTes.RelPosTesto.Pedice)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    rtc.Inserisci("R;equ", RelStileTes.RelPosTesto.Pedice)
    rtc = New RelTabCella(rtr)
    rtc.StileCrea()
    rtc.Stile.SfoColore = Color.LightGray
    rtc.Inserisci("g", RelStileTes.RelCarTipo.Greco)
    rtc.Inserisci("R;upl", RelStileTes.RelPosTesto.Pedice)

    For i As Integer = 0 To dc.Count - 1
      rtr = New RelTabRiga(ret)
      rtc = New RelTabCella(rtr)
      rtc.Inserisci(String.Format("{0}", i + 1))
      ' The data cells repeat the same tc tests as the header in the same order, and the Else
      ' branch writes one dash cell per value cell. Changing a header condition therefore requires
      ' the same change in both branches, or the columns shift.
      If dc(i).UsaFsTerreno Then
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(String.Format("{0:N2}", dc(i).FsTerreno.GammaGt))
        If (tc And Geo.Comportamento.Drenato) = Geo.Comportamento.Drenato Then
          rtc = New RelTabCella(rtr)
          rtc.Inserisci(String.Format("{0:N2}", dc(i).FsTerreno.GammaFi))
          rtc = New RelTabCella(rtr)
          rtc.Inserisci(String.Format("{0:N2}", dc(i).FsTerreno.GammaCoe))
        End If
        If (tc And Geo.Comportamento.NonDrenato) = Geo.Comportamento.NonDrenato Then
          rtc = New RelTabCella(rtr)
          rtc.Inserisci(String.Format("{0:N2}", dc(i).FsTerreno.GammaSu))
        End If
      Else
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(" - ")
        If (tc And Geo.Comportamento.Drenato) = Geo.Comportamento.Drenato Then
          rtc = New RelTabCella(rtr)
          rtc.Inserisci(" - ")
          rtc = New RelTabCella(rtr)
          rtc.Inserisci(" - ")
        End If
        If (tc And Geo.Comportamento.NonDrenato) = Geo.Comportamento.NonDrenato Then
          rtc = New RelTabCella(rtr)
          rtc.Inserisci(" - ")
        End If
      End If
      ' Resistance and hydraulic-equilibrium factors follow their own flags, each writing either
      ' values or the same number of dash cells: 3 for the resistance group and 2 for the
      ' equilibrium group.
      If dc(i).UsaFsFondSup Then
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(String.Format("{0:N2}", dc(i).FsFondSup.GammaRv))
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(String.Format("{0:N2}", dc(i).FsFondSup.GammaRh))
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(String.Format("{0:N2}", dc(i).FsFondSup.GammaRe))
      Else
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(" - ")
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(" - ")
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(" - ")
      End If
      If dc(i).UsaFsEquIdr Then
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(String.Format("{0:N2}", dc(i).FsEquIdr.GammaRequ))
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(String.Format("{0:N2}", dc(i).FsEquIdr.GammaRupl))
      Else
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(" - ")
        rtc = New RelTabCella(rtr)
        rtc.Inserisci(" - ")
      End If
    Next i


  End Sub

  ''' <summary>
  ''' Calculation settings: ground inclinations in X and Y, whether lateral load is neglected, the
  ''' drained bearing-capacity method object, a seismic flag, and ratios used in the sliding check.
  ''' Controlla validates the settings by adding errors to a listener.
  ''' </summary>
  <Serializable()> _
  Public NotInheritable Class OpzCalcolo : Implements IErrAutoDiagnosi

    Private m_ipcx As Double
    Private m_ipcy As Double
    Private m_trsl As Boolean
    Private m_mcd As Geo.McFondSupCapPorDren
    Private m_sisg As Boolean

    ''' <summary>
    ''' The three Base ratios default to 0.75, 0.0 and 0.4, and Controlla does not range-check them.
    ''' </summary>
    Private m_scbadf As Double
    Private m_scbaac As Double
    Private m_scbaas As Double
    ''' <summary>
    ''' The four sliding ratios default to 0.0, 0.667, 0.5 and 0.0; each lies inside the closed
    ''' range 0 to 1 that Controlla requires.
    ''' </summary>
    Private m_sckap As Double
    Private m_sckadf As Double
    Private m_sckpp As Double
    Private m_sckpdf As Double

    Public Sub New()
      m_ipcx = 0.0#
      m_ipcy = 0.0#
      m_trsl = False
      m_mcd = New Geo.McFondSupCapPorDren()
      m_sisg = False

      m_scbadf = 0.75
      m_scbaac = 0.0
      m_scbaas = 0.4

      m_sckap = 0.0
      m_sckadf = 0.667
      m_sckpp = 0.5
      m_sckpdf = 0.0
    End Sub

    ''' <summary>
    ''' Copy constructor: the value fields are copied directly, while the method object is cloned
    ''' through its own copy constructor. Changes made through the copy's McCapPorDren therefore do
    ''' not reach the original.
    ''' </summary>
    Public Sub New(ByVal o As OpzCalcolo)
      m_ipcx = o.m_ipcx
      m_ipcy = o.m_ipcy
      m_trsl = o.m_trsl
      m_mcd = New Geo.McFondSupCapPorDren(o.m_mcd)
      m_sisg = o.m_sisg

      m_scbadf = o.m_scbadf
      m_scbaac = o.m_scbaac
      m_scbaas = o.m_scbaas

      m_sckap = o.m_sckap
      m_sckadf = o.m_sckadf
      m_sckpp = o.m_sckpp
      m_sckpdf = o.m_sckpdf
    End Sub

#Region "Proprietà"

    Public Property InclinazionePianoCampagnaX() As Double
      Get
        Return m_ipcx
      End Get
      Set(ByVal value As Double)
        m_ipcx = value
      End Set
    End Property

    Public Property InclinazionePianoCampagnaY() As Double
      Get
        Return m_ipcy
      End Get
      Set(ByVal value As Double)
        m_ipcy = value
      End Set
    End Property

    Public Property TrascuraCaricoLaterale() As Boolean
      Get
        Return m_trsl
      End Get
      Set(ByVal value As Boolean)
        m_trsl = value
      End Set
    End Property

    ''' <summary>
    ''' The setter stores the given instance as is, whereas the copy constructor clones it; two
    ''' option objects given the same instance through this setter share it.
    ''' </summary>
    Public Property McCapPorDren() As Geo.McFondSupCapPorDren
      Get
        Return m_mcd
      End Get
      Set(ByVal value As Geo.McFondSupCapPorDren)
        m_mcd = value
      End Set
    End Property

    Public Property SismaSoloNgamma() As Boolean
      Get
        Return m_sisg
      End Get
      Set(ByVal value As Boolean)
        m_sisg = value
      End Set
    End Property

    Public Property BaseDeltaSuFi() As Double
      Get
        Return m_scbadf
      End Get
      Set(ByVal value As Double)
        m_scbadf = value
      End Set
    End Property

    Public Property BaseAderenzaSuCoe() As Double
      Get
        Return m_scbaac
      End Get
      Set(ByVal value As Double)
        m_scbaac = value
      End Set
    End Property

    Public Property BaseAderenzaSuSu() As Double
      Get
        Return m_scbaas
      End Get
      Set(ByVal value As Double)
        m_scbaas = value
      End Set
    End Property

    Public Property CoefKaScorrimento() As Double
      Get
        Return m_sckap
      End Get
      Set(ByVal value As Double)
        m_sckap = value
      End Set
    End Property

    Public Property DeltaSuFiKaScorrimento() As Double
      Get
        Return m_sckadf
      End Get
      Set(ByVal value As Double)
        m_sckadf = value
      End Set
    End Property

    Public Property CoefKpScorrimento() As Double
      Get
        Return m_sckpp
      End Get
      Set(ByVal value As Double)
        m_sckpp = value
      End Set
    End Property

    Public Property DeltaSuFiKpScorrimento() As Double
      Get
        Return m_sckpdf
      End Get
      Set(ByVal value As Double)
        m_sckpdf = value
      End Set
    End Property

#End Region ' Proprietà

#Region "Controllo autodiagnosi"

    ''' <summary>
    ''' Creates a listener as ErrAscoltaEccezione(Nothing, False), delegates to the overload below,
    ''' and returns the number of errors that overload added.
    ''' </summary>
    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
      Dim aee As ErrAscoltaEccezione = New ErrAscoltaEccezione(Nothing, False)
      Return Me.Controlla(aee)
    End Function

    Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer _
      Implements IErrAutoDiagnosi.Controlla

      ' Errors already held by the listener are counted first, so the return value counts only
      ' this call's errors: a listener holding 2 errors that ends with 3 makes the call return 1.
      Dim n As Integer = aee.NumeroErrori

      ' Negative inclinations are critical errors, while zero is accepted and no upper limit is
      ' checked. The X and Y checks use the same message, so the text does not say which direction
      ' failed.
      If m_ipcx < 0.0# Then
        aee.Errore("Inclinazione del piano campagna minore di 0.", _
                  Err.LivelloErrore.Critico)
      End If

      If m_ipcy < 0.0# Then
        aee.Errore("Inclinazione del piano campagna minore di 0.", _
                  Err.LivelloErrore.Critico)
      End If

      ' The bounds are inclusive: 0 and 1.0 pass, while -0.01 or 1.01 add a critical error.
      If m_sckap < 0.0# OrElse m_sckap > 1.0# Then
        aee.Errore("Scorrimento: percentuale di spinta attiva attivata " & _
                  "non compresa tra 0% e 100%.", _
                  Err.LivelloErrore.Critico)
      End If

      ' The message is identical to the one used for m_sckpdf below, so the text alone does not
      ' say which of the two ratios is out of range.
      If m_sckadf < 0.0# OrElse m_sckadf > 1.0# Then
        aee.Errore("Scorrimento: rapporto tra angolo di attrito fondazione " & _
                  "terreno e angolo di resistenza al taglio del terreno " & _
                  "non adatto.", Err.LivelloErrore.Critico)
      End If

      If m_sckpp < 0.0# OrElse m_sckpp > 1.0# Then
        aee.Errore("Scorrimento: percentuale di spinta passiva attivata " & _
                  "non compresa tra 0% e 100%.", _
                  Err.LivelloErrore.Critico)
      End If

      If m_sckpdf < 0.0# OrElse m_sckpdf > 1.0# Then
        aee.Errore("Scorrimento: rapporto tra angolo di attrito fondazione " & _
                  "terreno e angolo di resistenza al taglio del terreno " & _
                  "non adatto.", Err.LivelloErrore.Critico)
      End If

      ' Only the number of errors added is returned; the messages themselves stay in the listener.
      Return aee.NumeroErrori - n
    End Function

#End Region ' Controllo autodiagnosi

  End Class

End Module
