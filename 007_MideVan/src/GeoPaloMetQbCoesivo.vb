' Computes the limit base pressure of a pile in cohesive soil as qlim = Rc·su·Nc + σv, both at the
' pile base and at each annular enlargement, and can write paragraphs explaining the result into a
' report. Shared functions give the method's name and description, rate its suitability from soil
' class and execution mode, and compute the scale coefficient Rc. Three instance fields choose how
' Nc is found (assigned or computed), hold the base Nc, and switch the Rc correction on or off;
' they are set by constructors, properties or Imposta, and read by CalcolaPl and CalcolaPlaac.
' CalcolaQb and CalcolaQaac run three base-class phases in fixed order, and the same three fields
' are carried through cloning, equality and XML.
Imports System.Xml

''' <summary>
''' Metodo per il calcolo della portata verticale di punta dei pali caratterizzati da un diametro.
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoPaloMetQbCoesivo
  Inherits GeoPaloMetQb

#Region " Nome, Descrizione e calcolo dell'idoneita' "

  ''' <summary>
  ''' Il nome del metodo.
  ''' </summary>
  Public Overloads Shared Function Nome() As String
    Return "Coesivo"
  End Function
  ''' <summary>
  ''' La descrizione del metodo.
  ''' </summary>
  Public Overloads Shared Function Descrizione() As String
    ' Plain-text description, also returned (with or without a name prefix) by
    ' Descrizione(Boolean).
    Return _
     "Questo metodo e' applicabile a terreni coesivi, sia per pali infissi che per pali " & _
      "trivellati. E' consigliabile scegliere con cura il valore assegnato alla resistenza al " & _
      "taglio non drenata su (soprattutto se si dispone di prove di laboratorio)."
  End Function
  ''' <summary>
  ''' La descrizione del metodo da riportare in una relazione.
  ''' </summary>
  Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
    ' The paragraph is created on rl and filled piece by piece, so that subscripts and the
    ' Greek-style letter can be mixed with normal text; the formula paragraph from RelFormula
    ' follows it.
    Dim par As New RelEParagrafo(rl)
    par.Inserisci("La portata di base è valutata in termini di tensioni totali, con " & _
      "riferimento alle condizioni non drenate. Il suo valore dipende dalla resistenza al taglio " & _
      "non drenata s")
    par.Inserisci("u", RelStileTes.RelPosTesto.pedice)
    par.Inserisci(", da un coefficiente di capacità portante N")
    par.Inserisci("c", RelStileTes.RelPosTesto.pedice)
    par.Inserisci("e dalla tensione verticale totale ")
    par.Inserisci("s", RelStileTes.RelCarTipo.Greco)
    par.Inserisci("v", RelStileTes.RelPosTesto.pedice)
    par.Inserisci(". Questo metodo e' applicabile a terreni coesivi, sia per pali infissi " & _
      "(s/D~8÷10%) che per pali trivellati (s/D~25÷30%).")
    ' The formula is appended as its own paragraph after the descriptive text.
    RelFormula(rl)
  End Sub
  Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
    ' Unlike Descrizione, this paragraph is built detached and only handed to rl at the end, once
    ' every fragment is in place.
    Dim par As New RelEParagrafo

    ' A new RelTesto is made for each fragment so that a style set on one fragment does not carry
    ' into the next; the result reads q_lim = s_u N_c + s_v0, with the last s in Greek style and
    ' no Rc term shown.
    Dim tes As New RelTesto
    tes.Stringa = "q"
    par.Inserisci(tes)
    tes = New RelTesto
    tes.Stringa = "lim"
    ' StileCrea is called on a fragment before its Stile is changed; fragments that skip it keep
    ' the default style.
    tes.StileCrea()
    tes.Stile.Posizione = RelStileTes.RelPosTesto.pedice
    par.Inserisci(tes)
    tes = New RelTesto
    tes.Stringa = " = s"
    par.Inserisci(tes)
    tes = New RelTesto
    tes.Stringa = "u"
    tes.StileCrea()
    tes.Stile.Posizione = RelStileTes.RelPosTesto.pedice
    par.Inserisci(tes)
    tes = New RelTesto
    tes.Stringa = " N"
    par.Inserisci(tes)
    tes = New RelTesto
    tes.Stringa = "c"
    tes.StileCrea()
    tes.Stile.Posizione = RelStileTes.RelPosTesto.pedice
    par.Inserisci(tes)
    tes = New RelTesto
    tes.Stringa = " + "
    par.Inserisci(tes)
    tes = New RelTesto
    tes.Stringa = "s"
    tes.StileCrea()
    tes.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
    par.Inserisci(tes)
    tes = New RelTesto
    tes.Stringa = "v0"
    tes.StileCrea()
    tes.Stile.Posizione = RelStileTes.RelPosTesto.pedice
    par.Inserisci(tes)

    rl.Aggiungi(par)
  End Sub


  ''' <summary>
  ''' Calcola l'indicazione circa l'impiego del metodo (metodo interno).
  ''' </summary>
  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, _
                                            ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
    ' Only the fine-grained soil category can be suitable: driven, screwed, bored and
    ' continuous-flight-auger piles are Indicato, micropiles get Cautela, and any other mode or
    ' category falls through to NonIndicato.
    If (ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine) Then
      Select Case ms
        Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato
          Return Geo.MCalIndicazione.Indicato
        Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
          Return Geo.MCalIndicazione.Indicato
        Case Geo.ModEsecPalo.Micropalo
          Return Geo.MCalIndicazione.Cautela
      End Select
    End If
    Return Geo.MCalIndicazione.NonIndicato
  End Function
  ''' <summary>
  ''' Calcola l'indicazione circa l'impiego del metodo (metodo interno).
  ''' </summary>
  Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, _
                                            ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
    ' In rock the method is never suitable, whatever the execution mode.
    Return Geo.MCalIndicazione.NonIndicato
  End Function

  ''' <summary>
  ''' Calcola il coefficiente riduttivo empirico di resistenza al taglio non drenata Rc (metodo interno).
  ''' </summary>
  ''' <param name="diam">il diametro del palo</param>
  ''' <param name="modes">il modo di esecuzione del palo</param>
  Public Shared Function CalcolaRc(ByVal diam As Double, _
                                   ByVal modes As Geo.ModEsecPalo) As Double
    ' diam / 100 = diam in [m]
    Dim dm As Double, rc As Double
    ' The diameter arrives in hundredths of a metre; for example 120 becomes dm = 1.2, giving Rc =
    ' (1.2 + 0.5) / 2.4 ≈ 0.708 for a driven pile and (1.2 + 1) / 3.4 ≈ 0.647 for a bored one.
    dm = diam / 100
    ' Any other execution mode, such as micropile, keeps Rc = 1, meaning no reduction.
    rc = 1
    Select Case modes
      Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato
        rc = (dm + 0.5) / (2 * dm)
      Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
        rc = (dm + 1) / (2 * dm + 1)
    End Select
    ' The cap keeps Rc from increasing su: a driven pile of diameter 40 gives (0.4 + 0.5) / 0.8 =
    ' 1.125, returned as 1; a zero diameter gives +Infinity in Double arithmetic, also returned as
    ' 1.
    Return Math.Min(rc, 1)
  End Function




#End Region

#Region " Creazione e duplicazione "
  Public Sub New()
    ' Default setup: Nc assigned as 9 and the Rc correction applied, the same as the lowest
    ' confidence levels in Imposta.
    MyClass.New(MetodoNc.Assegnato, 9.0, True)
  End Sub
  Public Sub New(ByVal tnc As MetodoNc, ByVal nc0 As Double, ByVal urc As Boolean)
    MyBase.New()
    m_tnc = tnc
    m_nc0 = nc0
    m_urc = urc
  End Sub
  ''' <summary>
  ''' Copy constructor used by Clone; the base constructor copies the inherited state, then the
  ''' three fields here are copied.
  ''' </summary>
  Public Sub New(ByVal m As GeoPaloMetQbCoesivo)
    MyBase.New(m)
    m_tnc = m.m_tnc
    m_nc0 = m.m_nc0
    m_urc = m.m_urc
  End Sub

#End Region

#Region " Proprieta' "

  ''' <summary>
  ''' With Assegnato the stored coefficient is used as Nc directly; with Calcolato the calculations
  ''' replace it with Nc·sc·dc and the stored value only takes part in validation.
  ''' </summary>
  <Serializable()> _
  Public Enum MetodoNc
    Assegnato = 0
    Calcolato = 1
  End Enum

  ''' <summary>
  ''' How Nc is obtained; read by CalcolaPl and CalcolaPlaac.
  ''' </summary>
  Private m_tnc As MetodoNc
  ''' <summary>
  ''' Assigned Nc; Controlla reports an error when it is zero or negative, even in Calcolato mode.
  ''' </summary>
  Private m_nc0 As Double
  ''' <summary>
  ''' When True, su is multiplied by the Rc from CalcolaRc; when False, Rc stays 1.
  ''' </summary>
  Private m_urc As Boolean
  ''' <summary>
  ''' Il sistema con cui determinare i fattore di capacita' portante.
  ''' </summary>
  Public Property MetNc() As MetodoNc
    Get
      Return m_tnc
    End Get
    Set(ByVal value As MetodoNc)
      m_tnc = value
    End Set
  End Property
  ''' <summary>
  ''' Il sistema con cui determinare i fattore di capacita' portante base-coefficiente.
  ''' </summary>
  Public Property MetNc0Coeff() As Double
    Get
      Return m_nc0
    End Get
    Set(ByVal value As Double)
      m_nc0 = value
    End Set
  End Property
  ''' <summary>
  ''' Indica se si deve correggere la resistenza di punta o meno.
  ''' </summary>
  Public Property UsaRc() As Boolean
    Get
      Return m_urc
    End Get
    Set(ByVal value As Boolean)
      m_urc = value
    End Set
  End Property

#End Region

#Region " Metodi di calcolo "

  ''' <summary>
  ''' Fills one base-pressure value per su value into the data set ida of dp.Portate.QbDati.
  ''' Returning False means the input data failed validation; liquefaction still returns True with
  ''' zero values.
  ''' </summary>
  Protected Overrides Function CalcolaPl(ByVal dp As GeoDatiPalo, _
                                         ByVal ida As Integer, _
                                         ByVal fsic As GeoPalo.OpzCalcolo, _
                                         ByVal orel As GeoPalo.OpzRelazione, _
                                         ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Const i0 As Integer = 0
    Dim rc As Double, su() As Double, nc As Double, sv As Double, _
        zb As Double, par As RelEParagrafo, qlim As Double, dc As Double, sc As Double, nc0 As Double, _
        i As Integer
    ' Zeroing first means every early return below leaves zeros instead of values from an earlier
    ' run.
    With dp.Portate
      ' inizializza le portate a zero
      For i = 0 To .QbDati(ida).CuNumero - 1
        .QbDati(ida)(i) = 0
      Next
    End With
    ' On failed validation the zeroed values stay in place and False is returned.
    If Not ControllaDatiPerQb(dp, ida, 2, orel, eer) Then Return False

    ' controlla che nel tratto interessato dal palo non sia stata definita la liquefazione

    If Not dp.QcMedLiqOk(dp.PaQcZInfQb0, dp.PaQcZInfQb1) Then
      ' vi è liquefazione
      If orel IsNot Nothing Then
        ' With liquefaction the base resistance is zero; this is treated as a valid result, hence
        ' True below.
        par = New RelEParagrafo(orel.Relazione)
        par.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto " & _
          "resistenza nulla.")
      End If
      Return True
    End If


    ' zb is only used in the report text.
    zb = dp.PaZ1
    rc = 1
    ' Rc depends on the diameter used for the base and on the pile's execution type.
    If m_urc Then rc = CalcolaRc(dp.QcDiamPaloQb, dp.Palo.Tipo)
    ' Total vertical stress, added without any factor to every qlim.
    sv = dp.QcTensSigmav(dp.PaQc1)
    nc0 = m_nc0
    If m_tnc = MetodoNc.Calcolato Then
      nc = Geo.NcNonDren()
      sc = Geo.ScNonDren(dp.QcDiamPaloQb, dp.QcDiamPaloQb)
      ' In computed mode sc gets the diameter twice, and dc gets the diameter and the depth
      ' PaTerZ0 − PaTerZ1, clamped to zero when the difference is negative; the product Nc·sc·dc
      ' replaces the assigned Nc.
      dc = Geo.DcNonDren(dp.QcDiamPaloQb, Math.Max(dp.PaTerZ0 - dp.PaTerZ1, 0))
      nc0 = nc * sc * dc
    End If
    ' One su per value count; with a count of zero the array is empty and no value is computed.
    ReDim su(dp.Portate.QbDati(ida).CuNumero - 1)
    For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
      ' su is averaged over the interval from PaQcZInfQb0 to PaQcZInfQb1 for the i-th value.
      su(i) = dp.QcMedTerSu(dp.PaQcZInfQb0, dp.PaQcZInfQb1, i)
      ' The soil factor acts on su before Rc and Nc are applied.
      If fsic.UsaFsTerreno Then su(i) = fsic.FsTerreno.SuCorretto(su(i))
      ' Example: Rc = 0.75, su = 50, Nc = 9 and σv = 200 give 0.75·50·9 + 200 = 537.5, in the
      ' units of the input stresses.
      qlim = rc * su(i) * nc0 + sv
      dp.Portate.QbDati(ida)(i) = qlim
    Next
    ' Report text is written only when a report is requested; the values above are stored either
    ' way.
    If orel IsNot Nothing Then
      Dim opu As UMis.OpzTesto
      opu = UMis.OpzTesto.Predefinito

      par = New RelEParagrafo(orel.Relazione)
      par.Inserisci("La base del palo si trova alla quota z")
      par.Inserisci("b", RelStileTes.RelPosTesto.pedice)
      par.Inserisci(" = ")
      par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opu)
      par.Inserisci(", ed ha un diametro D = ")
      par.Inserisci(dp.QcDiamPaloQb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opu)
      par.Inserisci(". ")
      par.Inserisci("Il coefficiente di capacità portante N")
      par.Inserisci("c", RelStileTes.RelPosTesto.pedice)
      ' Nc is printed to three decimals and is the value actually used, so the computed product in
      ' Calcolato mode.
      par.Inserisci(String.Format(" è {0:N3}. ", nc0))
      par.Inserisci("s", RelStileTes.RelCarTipo.Greco)
      par.Inserisci("v", RelStileTes.RelPosTesto.pedice)
      par.Inserisci(" alla base vale ")
      par.Inserisci(sv, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opu)
      par.Inserisci(". ")
      ' With a single value, the text names su with subscript d when the soil factor was applied
      ' and k otherwise, then gives the result; with more values each list is printed as plain
      ' numbers with the unit symbol once at the end.
      If dp.Portate.QbDati(ida).CuNumero = 1 Then
        par.Inserisci("Il valore di s")
        par.Inserisci("u", RelStileTes.RelPosTesto.pedice)
        If fsic.UsaFsTerreno Then
          par.Inserisci(",d", RelStileTes.RelPosTesto.pedice)
        Else
          par.Inserisci(",k", RelStileTes.RelPosTesto.pedice)
        End If
        par.Inserisci(" (")
        par.Inserisci(su(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opu)
        If m_urc Then
          par.Inserisci(") è corretto")
          par.Inserisci(String.Format(" col coefficiente {0:N3} ", rc))
          par.Inserisci("per considerare i possibili effetti di scala in " & _
            "argille consistenti. ")
        Else
          par.Inserisci(") non viene corretto,")
          par.Inserisci(" perchè si ritiene che sia rappresentativo " & _
            "dell'effettiva")
          par.Inserisci(" resistenza disponibile in sito. ")
        End If
        par.Inserisci("Il valore della capacità " & _
          "portante calcolato è pari a ")
        ' i0 is the fixed index 0, the only entry in this branch.
        par.Inserisci(dp.Portate.QbDati(ida)(i0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opu)
        par.Inserisci(".")
      Else
        par.Inserisci(String.Format("I {0} valori di s", _
                                    dp.Portate.QbDati(ida).CuNumero))
        par.Inserisci("u", RelStileTes.RelPosTesto.pedice)
        If fsic.UsaFsTerreno Then
          par.Inserisci(",d", RelStileTes.RelPosTesto.pedice)
        Else
          par.Inserisci(",k", RelStileTes.RelPosTesto.pedice)
        End If
        par.Inserisci(" sono ")
        For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
          If i > 0 Then par.Inserisci(", ")
          par.Inserisci(su(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opu.OpzioniNumero)
        Next
        par.Inserisci(" ")
        par.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opu.OpzioniSimbolo)
        If m_urc Then
          par.Inserisci(", corretti")
          par.Inserisci(String.Format(" col coefficiente {0:N3}", rc))
          par.Inserisci(" per considerare i possibili effetti di " & _
                  "scala in argille consistenti.")
        Else
          par.Inserisci(", non corretti,")
          par.Inserisci(" perchè si ritiengono rappresentativi " & _
            "dell'effettiva")
          par.Inserisci(" resistenza disponibile in sito. ")
        End If
        ' The list of results goes into a separate new paragraph.
        par = New RelEParagrafo(orel.Relazione)
        par.Inserisci("I valori di capacità portante " & _
          "calcolati sono: ")
        For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
          If i > 0 Then par.Inserisci(", ")
          par.Inserisci(dp.Portate.QbDati(ida)(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opu.OpzioniNumero)
        Next
        par.Inserisci(" ")
        par.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opu.OpzioniSimbolo)
        par.Inserisci(".")
      End If
    End If

    Return True
  End Function

  ''' <summary>
  ''' The three phases must run in this order: the first returns an index, negative on failure,
  ''' which the other two use.
  ''' </summary>
  Public Overrides Function CalcolaQb(ByVal dp As GeoDatiPalo, _
                             ByVal fsic As GeoPalo.OpzCalcolo, _
                             ByVal orel As GeoPalo.OpzRelazione, _
                             ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim i As Integer
    ' prima fase
    i = CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.Coesivo, 2, fsic, orel, eer)
    If i < 0 Then Return False
    ' calcolo delle singole qb
    If Not CalcolaQbConAreaBase2(dp, i, fsic, orel, eer) Then Return False
    ' calcolo effettivi
    Return CalcolaQbConAreaBase3(dp, i, fsic, orel, eer)
  End Function

  ''' <summary>
  ''' Same calculation as CalcolaPl, for annular enlargement iaac, storing into QaacDati(iaac, ida);
  ''' it also returns zero resistance when the enlargement interferes with one below it.
  ''' </summary>
  Protected Overrides Function CalcolaPlaac(ByVal dp As GeoDatiPalo, _
                                             ByVal ida As Integer, _
                                             ByVal iaac As Integer, _
                                             ByVal fsic As GeoPalo.OpzCalcolo, _
                                             ByVal orel As GeoPalo.OpzRelazione, _
                                             ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Const i0 As Integer = 0
    Dim diam As Double, rc As Double, su() As Double, nc As Double, sv As Double, _
      zb As Double, par As RelEParagrafo, qlim As Double, dc As Double, sc As Double, nc0 As Double, _
      i As Integer
    ' Zeroing first leaves zeros behind on every early return below.
    With dp.Portate
      ' inizializza le portate a zero
      For i = 0 To .QaacDati(iaac, ida).CuNumero - 1
        .QaacDati(iaac, ida)(i) = 0
      Next
    End With
    If Not ControllaDatiPerQaac(dp, ida, iaac, 2, orel, eer) Then Return False

    ' controlla se la punta e' sovrapposta con quella inferiore

    If Not dp.QaacEf(iaac) Then
      ' An enlargement marked as not effective gets zero resistance; this is a valid outcome, so
      ' True is returned.
      If orel IsNot Nothing Then
        par = New RelEParagrafo(orel.Relazione)
        par.Inserisci("Il bulbo interferisce con uno inferiore, si assume pertanto " & _
          "resistenza nulla.")
      End If
      Return True
    End If

    ' controlla che nel tratto interessato dal palo non sia stata definita la liquefazione

    If Not dp.QcMedLiqOk(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac)) Then
      ' vi è liquefazione
      If orel IsNot Nothing Then
        ' Liquefaction over the enlargement's interval also gives zero resistance and returns
        ' True.
        par = New RelEParagrafo(orel.Relazione)
        par.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto " & _
          "resistenza nulla.")
      End If
      Return True
    End If

    zb = dp.QaacZ(iaac)
    ' The annulus width, external minus internal diameter, is used for Rc, sc and dc; for example
    ' De = 120 and Di = 80 give 40, and a driven pile then has Rc = 0.9 / 0.8 = 1.125, capped to
    ' 1.
    diam = dp.QaacDe(iaac) - dp.QaacDi(iaac)
    rc = 1
    If m_urc Then rc = CalcolaRc(diam, dp.Palo.Tipo)
    sv = dp.QcTensSigmav(dp.QaacQc(iaac))
    nc0 = m_nc0
    If m_tnc = MetodoNc.Calcolato Then
      nc = Geo.NcNonDren()
      sc = Geo.ScNonDren(diam, diam)
      ' The depth for dc is measured from PaTerZ0 to the enlargement level, clamped to zero.
      dc = Geo.DcNonDren(diam, Math.Max(dp.PaTerZ0 - dp.QaacZ(iaac), 0))
      nc0 = nc * sc * dc
    End If
    ReDim su(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
    For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
      su(i) = dp.QcMedTerSu(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac), i)
      If fsic.UsaFsTerreno Then su(i) = fsic.FsTerreno.SuCorretto(su(i))
      qlim = rc * su(i) * nc0 + sv
      dp.Portate.QaacDati(iaac, ida)(i) = qlim
    Next
    If orel IsNot Nothing Then
      Dim opu As UMis.OpzTesto
      opu = UMis.OpzTesto.Predefinito

      par = New RelEParagrafo(orel.Relazione)
      par.Inserisci("L'allargamento anulare si trova alla quota z")
      par.Inserisci("b", RelStileTes.RelPosTesto.pedice)
      par.Inserisci(" = ")
      par.Inserisci(zb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opu)
      par.Inserisci(", ed ha un diametro D = ")
      ' The report shows the external diameter QaacDe.
      par.Inserisci(dp.QaacDe(iaac), UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opu)
      par.Inserisci(". ")
      par.Inserisci("Il coefficiente di capacità portante N")
      par.Inserisci("c", RelStileTes.RelPosTesto.pedice)
      par.Inserisci(String.Format(" è {0:N3}. ", nc0))
      par.Inserisci("s", RelStileTes.RelCarTipo.Greco)
      par.Inserisci("v", RelStileTes.RelPosTesto.pedice)
      par.Inserisci(" all'allargamento anulare vale ")
      par.Inserisci(sv, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opu)
      par.Inserisci(". ")
      If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
        par.Inserisci("Il valore di s")
        par.Inserisci("u", RelStileTes.RelPosTesto.pedice)
        If fsic.UsaFsTerreno Then
          par.Inserisci(",d", RelStileTes.RelPosTesto.pedice)
        Else
          par.Inserisci(",k", RelStileTes.RelPosTesto.pedice)
        End If
        par.Inserisci(" (")
        par.Inserisci(su(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opu)
        If m_urc Then
          par.Inserisci(") è corretto")
          par.Inserisci(String.Format(" col coefficiente {0:N3} ", rc))
          par.Inserisci("per considerare i possibili effetti di scala in " & _
            "argille consistenti. ")
        Else
          par.Inserisci(") non viene corretto,")
          par.Inserisci(" perchè si ritiene che sia rappresentativo " & _
            "dell'effettiva")
          par.Inserisci(" resistenza disponibile in sito. ")
        End If
        par.Inserisci("Il valore della capacità " & _
          "portante calcolato è pari a ")
        par.Inserisci(dp.Portate.QaacDati(iaac, ida)(i0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opu)
        par.Inserisci(".")
      Else
        par.Inserisci(String.Format("I {0} valori di s", _
                                    dp.Portate.QaacDati(iaac, ida).CuNumero))
        par.Inserisci("u", RelStileTes.RelPosTesto.pedice)
        If fsic.UsaFsTerreno Then
          par.Inserisci(",d", RelStileTes.RelPosTesto.pedice)
        Else
          par.Inserisci(",k", RelStileTes.RelPosTesto.pedice)
        End If
        par.Inserisci(" sono ")
        For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
          If i > 0 Then par.Inserisci(", ")
          par.Inserisci(su(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opu.OpzioniNumero)
        Next
        par.Inserisci(" ")
        par.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opu.OpzioniSimbolo)
        If m_urc Then
          par.Inserisci(", corretti")
          par.Inserisci(String.Format(" col coefficiente {0:N3}", rc))
          par.Inserisci(" per considerare i possibili effetti di " & _
                  "scala in argille consistenti.")
        Else
          par.Inserisci(", non corretti,")
          par.Inserisci(" perchè si ritiengono rappresentativi " & _
            "dell'effettiva")
          par.Inserisci(" resistenza disponibile in sito. ")
        End If
        par = New RelEParagrafo(orel.Relazione)
        par.Inserisci("I valori di capacità portante " & _
          "calcolati sono: ")
        For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
          If i > 0 Then par.Inserisci(", ")
          par.Inserisci(dp.Portate.QaacDati(iaac, ida)(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opu.OpzioniNumero)
        Next
        par.Inserisci(" ")
        par.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opu.OpzioniSimbolo)
        par.Inserisci(".")
      End If
    End If
    Return True
  End Function

  ''' <summary>
  ''' The same three-phase sequence as CalcolaQb, for enlargement iaac; a negative index from the
  ''' first phase stops the calculation with False.
  ''' </summary>
  Public Overrides Function CalcolaQaac(ByVal dp As GeoDatiPalo, _
                                        ByVal iaac As Integer, _
                                        ByVal fsic As GeoPalo.OpzCalcolo, _
                                        ByVal orel As GeoPalo.OpzRelazione, _
                                        ByVal eer As IErrAscoltatoreEsteso) As Boolean
    Dim i As Integer
    ' prima fase
    i = CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.Coesivo, 2, fsic, orel, eer)
    If i < 0 Then Return False
    ' calcolo delle singole qb
    If Not CalcolaQaacConAreaBase2(dp, iaac, i, fsic, orel, eer) Then Return False
    ' calcolo effettivi
    Return CalcolaQaacConAreaBase3(dp, iaac, i, fsic, orel, eer)
  End Function


#End Region

#Region " Idoneita' "

  ''' <summary>
  ''' Questo metodo di risoluzione e' considerato da utilizzare con cautela, non consigliato oppure non utilizzabile.
  ''' </summary>
  ''' <param name="dp">i dati del palo in analisi</param>
  ''' <param name="cdd">controlla i dati definiti</param>
  ''' <param name="ist">l'indice dello strato da controllare</param>
  ''' <param name="rl">l'ascoltatore degli avvisi</param>
  Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
    ByVal cdd As Boolean, _
    ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
    ' The method name is written to rl first; then the layer's soil must exist and be of type
    ' Terreno, otherwise an error is written and NonIndicato returned.
    Dim res As Geo.MCalIndicazione, tt As GeoTerreno
    GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)
    tt = dp.StTerreno(ist)
    If tt Is Nothing Then
      GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", _
        ist + 1), rl)
      Return Geo.MCalIndicazione.NonIndicato
    ElseIf tt.Tipo <> Geo.TipoTerreno.Terreno Then
      GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If
    ' controllo normale
    res = Indicato(dp.Palo.Tipo, tt.ClasseTerreno)
    GeoPalo.AggiungiTestoRelIdoneita(res, rl)
    ' The suitability text is already written before this check, so with cdd set and no su values
    ' the report shows both that text and an error, and NonIndicato overrides the result.
    If cdd AndAlso tt.SuNumero <= 0 Then
      GeoPalo.AggiungiTestoRelErrore( _
       "Non sono definiti valori di resistenza al taglio non drenata.", rl)
      Return Geo.MCalIndicazione.NonIndicato
    End If
    Return res
  End Function

  ''' <summary>
  ''' Viene imposto il metodo del rilevamento a seconda della
  ''' scala di confidenza assegnata.
  ''' </summary>
  ''' <param name="dp">i dati di progetto del palo</param>
  ''' <param name="ist">l'indice dello strato di valutazione</param>
  ''' <param name="liv">la scala di confidenza</param>
  Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
    ByVal liv As Util.Scala5Valori)
    ' dp and ist are not used: only the confidence level decides. Maximum uses computed Nc with
    ' Rc, high uses computed Nc without Rc, and all other levels use assigned Nc with Rc; the
    ' assigned coefficient is reset to 9 in every case.
    Select Case liv
      Case Util.Scala5Valori.LivelloMassimo
        m_tnc = MetodoNc.Calcolato
        m_nc0 = 9
        m_urc = True
      Case Util.Scala5Valori.LivelloAlto
        m_tnc = MetodoNc.Calcolato
        m_nc0 = 9
        m_urc = False
      Case Else
        m_tnc = MetodoNc.Assegnato
        m_nc0 = 9
        m_urc = True
    End Select
  End Sub

#End Region

#Region " ElementoVerificabile "

  Public Overrides Function Nome(ByVal ns As Boolean) As String
    ' True gives the bare name; False gives it quoted with a "Metodo" prefix and a final full
    ' stop.
    If ns Then
      Return Nome()
    Else
      Return String.Format("Metodo ""{0}"".", _
        Nome())
    End If
  End Function
  Public Overrides Function Descrizione(ByVal ino As Boolean) As String
    ' True prefixes "Metodo <name>." to the plain description.
    If ino Then
      Return "Metodo " & Nome() & ". " & _
        Descrizione()
    Else
      Return Descrizione()
    End If
  End Function
  Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
    ' The count from before the check is subtracted so that only errors added here are returned (0
    ' or 1).
    Dim n0 As Integer = aee.NumeroErrori
    If m_nc0 <= 0 Then
      GeoPalo.SegnalaErroreRelMsg(Nome(True), "Coefficiente di capacità portante non valido", Nothing, aee)
    End If
    Return aee.NumeroErrori - n0
  End Function

#End Region

#Region " ICloneable "

  Public Overrides Function Clone() As GeoPaloMetQb
    ' Clone uses the copy constructor, so the copy has its own field values.
    Return New GeoPaloMetQbCoesivo(Me)
  End Function

#End Region

#Region " IEquatable "

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' The base comparison comes first; then the type and the three fields must match, with the
    ' coefficient compared as an exact Double.
    If Not MyBase.Equals(obj) Then Return False
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is GeoPaloMetQbCoesivo Then Return False
    Dim m As GeoPaloMetQbCoesivo
    m = CType(obj, GeoPaloMetQbCoesivo)
    If m_tnc <> m.m_tnc Then Return False
    If m_nc0 <> m.m_nc0 Then Return False
    If m_urc <> m.m_urc Then Return False
    Return True
  End Function
  Overloads Shared Operator =(ByVal a As GeoPaloMetQbCoesivo, _
                              ByVal b As GeoPaloMetQbCoesivo) As Boolean
    ' When a is Nothing the result is True only if b is Nothing too. Because of this, a <> b
    ' is False when both are Nothing.
    If CObj(a) Is Nothing Then Return CObj(b) Is Nothing
    ' With a not Nothing, comparison is left to Equals, which also handles b being Nothing or of
    ' another type.
    Return a.Equals(b)
  End Operator
  Overloads Shared Operator <>(ByVal a As GeoPaloMetQbCoesivo, _
                               ByVal b As GeoPaloMetQbCoesivo) As Boolean
    ' Defined as the negation of = so the two operators always agree, including when both operands
    ' are Nothing.
    Return Not (a = b)
  End Operator

#End Region

#Region " IoSuDisco "
  Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
    ' The three fields and a version attribute "1.0" are written as attributes in ns_uri; the base
    ' class writes its part inside the same element before it is closed, and ConvertiDaXml reads
    ' it back in that order.
    wrt.WriteStartElement("GeoPaloMetQbCoesivo", ns_uri)
    ' scrive la versione del file
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    ' scrive le proprieta'
    wrt.WriteAttributeString("tnc", ns_uri, XmlConvert.ToString(CInt(m_tnc)))
    wrt.WriteAttributeString("nc0", ns_uri, XmlConvert.ToString(m_nc0))
    ' urc is written as an XML boolean, tnc as the enum's integer value.
    wrt.WriteAttributeString("urc", ns_uri, XmlConvert.ToString(m_urc))
    ' scrive le proprieta' della classe base
    MyBase.ConvertiInXml(wrt, ns_uri)
    wrt.WriteEndElement()
  End Sub

  Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
    Dim np As Integer
    ' The reader must be on this element, and "versione" must be its first attribute, or an
    ' exception is thrown.
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQbCoesivo" Then Throw New ErrXmlConvNomeElementoException("GeoPaloMetQbCoesivo", rdr.LocalName)
    ' legge gli attributi
    If rdr.MoveToFirstAttribute AndAlso rdr.LocalName = "versione" Then
      Select Case rdr.Value
        Case "1.0"
          ' legge gli attributi della versione 1.0
          Do
            Select Case rdr.LocalName
              Case "tnc" : m_tnc = CType(XmlConvert.ToInt32(rdr.Value), MetodoNc)
              Case "nc0" : m_nc0 = XmlConvert.ToDouble(rdr.Value)
              Case "urc" : m_urc = XmlConvert.ToBoolean(rdr.Value)
            End Select
          Loop While rdr.MoveToNextAttribute
          ' The reader goes back to the element before the child nodes are read.
          rdr.MoveToElement()
        Case Else
          Throw New ErrXmlConvVersioneException("GeoPaloMetQbCoesivo", rdr.Value)
      End Select
    Else
      Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQbCoesivo", "versione")
    End If
    ' legge gli elementi
    np = rdr.Depth
    rdr.Read()
    ' If the first Read does not go deeper, the element has no children (for example a
    ' self-closing element) and reading ends there.
    If rdr.Depth <= np Then Exit Sub
    Do
      ' Non-element nodes are skipped; the first child element is handed to the base class and the
      ' loop ends.
      If rdr.NodeType = XmlNodeType.Element Then
        ' legge le proprieta' della classe base
        MyBase.ConvertiDaXml(rdr, ns_uri)
        Exit Do
      Else
        rdr.Read()
        If rdr.Depth <= np Then Exit Sub
      End If
    Loop
    ' The depth recorded at the start is passed to XmlEsciDaElemento after the base part is read.
    XmlConv.XmlEsciDaElemento(rdr, np)
  End Sub
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' A null or empty prefix gives the bare element name; otherwise it is written as prefix:name.
    If String.IsNullOrEmpty(ns_prefix) Then
      Return "GeoPaloMetQbCoesivo"
    Else
      Return ns_prefix & ":GeoPaloMetQbCoesivo"
    End If
  End Function
#End Region

End Class
