' Estimates the limit lateral friction of a micropile shaft in one soil layer, in compression and
' in tension. It first enlarges the drilled diameter according to the grouting type, then applies
' empirical friction laws based on NSPT or on undrained shear strength. Static helpers resolve the
' grouting type, compute the enlarged diameter and its admissible range, and evaluate unit
' friction. CalcolaFs combines these helpers for each test value, writes compression and tension
' results into the pile's per-layer data and, when asked, narrates the steps in a report.
' CalcolaQs runs the base-class summation stages in order, Indicato and Imposta check suitability
' and set defaults, and the remaining members copy, compare and persist the five settings.
Imports MideVan.Geo
Imports MideVan.OmniaUtility

<Serializable()> _
Public NotInheritable Class GeoPaloMetQsBustamanteDoix
    Inherits GeoPaloMetQs

    ''' <summary>
    ''' Fraction that CalcolaDI uses to interpolate the diameter multiplier between its lower and
    ''' upper coefficient. Controlla flags values outside 0 to 1. Under the classification method it
    ''' only matters for fine soil with IRS grouting.
    ''' </summary>
    Private m_cd As Double
    ''' <summary>
    ''' Grouting type. TipoIniezionePalo combines it with the pile material to resolve IGU or IRS,
    ''' or to report that neither applies.
    ''' </summary>
    Private m_ti As TipoIniezione
    ''' <summary>
    ''' Friction law. DaClassificazione picks formulas by soil category; any other value names a
    ''' soil type and is shifted down by one to index the Geo tables.
    ''' </summary>
    Private m_mqs As MetodoQs
    ''' <summary>
    ''' Multiplies NSPT when the grouting is neither IGU nor IRS. For example, NSPT 20 with 0.015
    ''' gives 0.3.
    ''' </summary>
    Private m_bp_cn As Double
    ''' <summary>
    ''' Multiplies undrained shear strength in the same fallback. For example, su 0.1 with 0.45
    ''' gives 0.045.
    ''' </summary>
    Private m_bp_cs As Double

    Public Sub New()
        ' Defaults to IGU grouting with the diameter fraction halfway through its 0 to 1 range.
        Me.New(TipoIniezione.IniezioneIGU, 0.5)
    End Sub


    Public Sub New(ByVal ti As TipoIniezione, ByVal cd As Double)
        ' Chains to the full constructor with the classification-based friction law.
        Me.New(MetodoQs.DaClassificazione, ti, cd)
    End Sub

    Public Sub New(ByVal mqs As MetodoQs, ByVal ti As TipoIniezione, ByVal cd As Double)
        m_mqs = mqs
        m_cd = cd
        m_ti = ti
        ' These low-pressure coefficients equal the ones Imposta assigns for the medium level.
        m_bp_cn = 0.015
        m_bp_cs = 0.45
    End Sub

    ' costruttore di copia
    Public Sub New(ByVal m As GeoPaloMetQsBustamanteDoix)
        ' Copies base state first, then the five settings. Clone relies on this constructor, so
        ' any new field must be copied here as well as handled in Equals and in both XML methods.
        MyBase.New(m)
        m_mqs = m.m_mqs
        m_cd = m.m_cd
        m_ti = m.m_ti
        m_bp_cn = m.m_bp_cn
        m_bp_cs = m.m_bp_cs
    End Sub


    Public Overloads Shared Function Nome() As String
        ' Shared name used by the instance Nome overload and therefore by every report heading and
        ' error message of this method.
        Return "Bustamante e Doix"
    End Function

    Public Overloads Shared Function Descrizione() As String
        Return "Metodo di Bustamante e Doix per micropali (1985). " & _
                "Questo metodo e' applicabile a terreni coesivi e non coesivi."
    End Function

    ''' <summary>
    ''' Writes the explanatory paragraph into the report, then adds a separate paragraph holding the
    ''' formula built by RelFormula.
    ''' </summary>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
        Dim rp As RelEParagrafo

        rp = New RelEParagrafo(rl)
        rp.Inserisci("L'attrito laterale è valutato secondo le raccomandazioni di Bustamante e Doix (1985), " & _
                "di carattere empirico, basate sull'interpretazione di prove in scala reale. " & _
                "Secondo la stratigrafia e la tipologia di iniezione, viene " & _
                "valutato il diametro medio del bulbo di malta iniettata e l'attrito limite da " & _
                "questa sviluppato col terreno circostante.")
        rp.Inserisci(" Questo metodo e' applicabile a terreni coesivi e non coesivi, per micropali.")
        RelFormula(rl)
    End Sub

    ''' <summary>
    ''' Builds the formula as a run of separate RelTesto pieces in a new paragraph. Each subscript
    ''' piece calls StileCrea and then sets Posizione on that style, so plain and subscript text
    ''' alternate within one line.
    ''' </summary>
    Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
        Dim rp As RelEParagrafo
        Dim rt As RelTesto
        rp = New RelEParagrafo(rl)

        rt = New RelTesto()
        rt.Stringa = "Q"
        rp.Inserisci(rt)
        rt = New RelTesto()
        rt.Stringa = "s,lim"
        rt.StileCrea()
        rt.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        rp.Inserisci(rt)
        rt = New RelTesto()
        rt.Stringa = " = "
        rp.Inserisci(rt)
        rt = New RelTesto()
        rt.Stringa = " D"
        rp.Inserisci(rt)
        rt = New RelTesto()
        rt.Stringa = "s"
        rt.StileCrea()
        rt.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        rp.Inserisci(rt)
        rt = New RelTesto()
        rt.Stringa = " L"
        rp.Inserisci(rt)
        rt = New RelTesto()
        rt.Stringa = "s"
        rt.StileCrea()
        rt.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        rp.Inserisci(rt)

        rt = New RelTesto()
        rt.Stringa = " q"
        rp.Inserisci(rt)
        rt = New RelTesto()
        rt.Stringa = "s"
        rt.StileCrea()
        rt.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        rp.Inserisci(rt)
    End Sub

    Public Overloads Shared Function Indicato(ByVal ms As ModEsecPalo, ByVal ct As GeoClasseTerreno) As MCalIndicazione
        ' Only micropiles in coarse- or fine-grained soil are indicated. Every other execution
        ' type, and any other soil category, falls through to NonIndicato.
        If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa OrElse _
            ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine Then
            Select Case ms
                Case ModEsecPalo.Infisso
                    Return MCalIndicazione.NonIndicato
                Case ModEsecPalo.Avvitato
                    Return MCalIndicazione.NonIndicato
                Case ModEsecPalo.Trivellato
                    Return MCalIndicazione.NonIndicato
                Case ModEsecPalo.ElicaContinua
                    Return MCalIndicazione.NonIndicato
                Case ModEsecPalo.Micropalo
                    Return MCalIndicazione.Indicato
            End Select
        End If
        Return MCalIndicazione.NonIndicato
    End Function

    Public Overloads Shared Function Indicato(ByVal ms As ModEsecPalo, ByVal ct As GeoClasseRoccia) As MCalIndicazione
        ' Rock classes are never indicated, whatever the pile type.
        Return MCalIndicazione.NonIndicato
    End Function

    Public Shared Function CalcolaDI(ByVal cs As GeoClasseTerreno.SUCategoria, _
                                     ByVal tmat As TipoMatAttrito, ByVal dp As Double, _
                                     ByVal cd As Double, ByVal ti As TipoIniezione, _
                                     ByVal mqs As MetodoQs) _
                                     As Double
        ' Returns the mean grout-bulb diameter from the drilled diameter dp. Unrecognised grouting
        ' returns dp unchanged. The classification method applies fixed multipliers by category,
        ' and other categories give dp. Otherwise the multiplier is interpolated between two
        ' Geo.BustDoixAlpha coefficients, with cd as the fraction.
        Dim b_igu_irs As BustDoixTipoIniezione
        Dim k1, k2, nu, mu As Double
        Dim rr As Boolean
        Dim cd1 As Double

        ' Set before the call so the variable has a defined value whatever TipoIniezionePalo does
        ' with it.
        b_igu_irs = BustDoixTipoIniezione.IGU
        rr = TipoIniezionePalo(tmat, ti, b_igu_irs)
        If Not rr Then
            Return dp
        End If

        If mqs = MetodoQs.DaClassificazione Then
            Select Case cs
                Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
                    Select Case b_igu_irs
                        Case BustDoixTipoIniezione.IGU
                            ' For example, dp 0.2 in coarse soil with IGU gives 0.23.
                            Return 1.15 * dp
                        Case BustDoixTipoIniezione.IRS
                            Return 1.5 * dp
                    End Select
                Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
                    Select Case b_igu_irs
                        Case BustDoixTipoIniezione.IGU
                            Return 1.2 * dp
                        Case BustDoixTipoIniezione.IRS
                            ' Only this case depends on cd. For example, dp 0.15 with cd 0.5 gives
                            ' (1.5 + 0.25) × 0.15 = 0.2625, while cd 0 and 1 give the 1.5 and 2.0
                            ' bounds that CalcolaCDLim reports.
                            Return (1.5 + 0.5 * cd) * dp
                    End Select
            End Select
            ' Reached for categories other than coarse or fine, and for any grouting value not
            ' matched above, so the multiplier is 1.
            Return dp
        End If

        Dim bt As BustDoixTipoSuolo
        ' Shifts the friction law to the soil-type index, so Ghiaia (1) becomes 0.
        ' DaClassificazione (0) has already returned and never reaches this subtraction.
        bt = mqs - 1
        Geo.BustDoixAlpha(bt, b_igu_irs, k1, k2, nu, mu)
        ' Linear interpolation: cd 0 yields k1 and cd 1 yields k2. With k1 1.2, k2 1.6 and cd
        ' 0.25, the multiplier is 1.2 + 0.25 × 0.4 = 1.3.
        cd1 = k1 + cd * (k2 - k1)
        Return dp * cd1
    End Function

    Public Shared Sub CalcolaCDLim(ByVal cs As GeoClasseTerreno.SUCategoria, _
                                     ByVal tmat As TipoMatAttrito, _
                                     ByVal ti As TipoIniezione, _
                                     ByVal mqs As MetodoQs, _
                                     ByRef cd0 As Double, ByRef cd1 As Double)
        ' Returns through cd0 and cd1 the lowest and highest diameter multiplier the chosen case
        ' allows; CalcolaFs uses them only to word the report. Both are 0 when the grouting is not
        ' recognised and equal when the case has a single fixed multiplier. The table branch reads
        ' the same two coefficients that CalcolaDI interpolates between.
        Dim b_igu_irs As BustDoixTipoIniezione
        Dim k1, k2 As Double
        Dim rr As Boolean

        b_igu_irs = BustDoixTipoIniezione.IGU
        rr = TipoIniezionePalo(tmat, ti, b_igu_irs)
        If Not rr Then
            cd0 = 0
            cd1 = 0
            Return
        End If

        If mqs = MetodoQs.DaClassificazione Then
            Select Case cs
                Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
                    Select Case b_igu_irs
                        Case BustDoixTipoIniezione.IGU
                            cd0 = 1.15
                            cd1 = 1.15
                        Case BustDoixTipoIniezione.IRS
                            cd0 = 1.5
                            cd1 = 1.5
                    End Select
                Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
                    Select Case b_igu_irs
                        Case BustDoixTipoIniezione.IGU
                            cd0 = 1.2
                            cd1 = 1.2
                        Case BustDoixTipoIniezione.IRS
                            cd0 = 1.5
                            cd1 = 2.0
                    End Select
                Case Else
                    ' Categories other than coarse or fine have no enlargement, matching the
                    ' unchanged dp that CalcolaDI returns for them.
                    cd0 = 1
                    cd1 = 1
            End Select
            Return
        End If

        Dim bt As BustDoixTipoSuolo
        bt = mqs - 1
        ' The bounds land in cd0 and cd1, and the last two outputs are discarded.
        Geo.BustDoixAlpha(bt, b_igu_irs, cd0, cd1, k1, k2)
    End Sub

    Public Shared Function CalcolaFsNonCoe(ByVal nspt As Double, ByVal pa As Double) As Double
        ' Unit friction for coarse soil, proportional to NSPT. CalcolaFs passes pa as 1, so NSPT
        ' 20 gives 20 × 0.05 × 1 = 1.0.
        Return nspt * 0.05 * pa
    End Function

    Public Shared Function CalcolaFsCoe(ByVal tmat As TipoMatAttrito, _
                                        ByVal ti As TipoIniezione, _
                                        ByVal su As Double) As Double
        ' Unit friction for fine soil from undrained shear strength su, with one pair of laws for
        ' each grouting type. Returns 0 when the grouting is not recognised.
        Dim b_igu_irs As BustDoixTipoIniezione
        Dim k As Boolean

        b_igu_irs = BustDoixTipoIniezione.IGU
        k = TipoIniezionePalo(tmat, ti, b_igu_irs)
        If Not k Then
            Return 0
        End If

        ' Above 0.5 the straight-line laws apply. For example, su 1.0 gives 1.0 with IGU and 1.8
        ' with IRS.
        If su > 0.5 Then
            Select Case b_igu_irs
                Case BustDoixTipoIniezione.IGU
                    Return 0.33 + 0.67 * su
                Case BustDoixTipoIniezione.IRS
                    Return 0.95 + 0.85 * su
                Case Else
                    Return 0
            End Select

        End If
        ' qs05 is each upper law's value at su = 0.5: 0.33 + 0.67 × 0.5 = 0.665 and 0.95 + 0.85 ×
        ' 0.5 = 1.375. Below that point friction follows a line from the origin, so the two pieces
        ' join without a jump.
        Dim qs05 As Double

        qs05 = 0
        Select Case b_igu_irs
            Case BustDoixTipoIniezione.IGU
                qs05 = 0.665
            Case BustDoixTipoIniezione.IRS
                qs05 = 1.375
        End Select
        ' For example, su 0.25 with IGU gives 0.25 × 0.665 / 0.5 = 0.3325, and su 0 gives 0.
        Return (su - 0) * (qs05 - 0) / (0.5)
    End Function

    Public Shared Function CalcolaFsBustDoix(ByVal tmat As TipoMatAttrito, _
                                             ByVal ti As TipoIniezione, _
                                             ByVal mqs As MetodoQs, _
                                             ByVal nspt As Double) As Double
        ' Unit friction for the soil-type laws. NSPT is converted for soil type b by
        ' Geo.BustDoixConvertiNsptInPl, and the result goes with the grouting type to
        ' Geo.BustDoixQs. Returns 0 for unrecognised grouting. Expects mqs other than
        ' DaClassificazione, which CalcolaFs ensures before calling.
        Dim b_igu_irs As BustDoixTipoIniezione
        Dim nsptc As Double
        Dim b As BustDoixTipoSuolo
        Dim k As Boolean

        b_igu_irs = BustDoixTipoIniezione.IGU
        k = TipoIniezionePalo(tmat, ti, b_igu_irs)
        If Not k Then
            Return 0
        End If
        ' Same one-step shift as in CalcolaDI.
        b = mqs - 1
        nsptc = Geo.BustDoixConvertiNsptInPl(b, nspt)
        Return Geo.BustDoixQs(b, nsptc, b_igu_irs)
    End Function

    Private Shared Function TipoIniezionePalo(ByVal tmat As TipoMatAttrito, ByVal ti As TipoIniezione, ByRef irs_igu As BustDoixTipoIniezione) As Boolean
        ' Returns True with IGU or IRS. Returns False for gravity pouring, for low pressure, and
        ' for DaPalo with a material other than the two grouted mortars. The output is set to IGU
        ' at entry, so it always holds a value on return, even on False.
        irs_igu = BustDoixTipoIniezione.IGU
        If ti = TipoIniezione.IniezioneIGU Then
            irs_igu = BustDoixTipoIniezione.IGU
            Return True
        ElseIf ti = TipoIniezione.IniezioneIRS Then
            irs_igu = BustDoixTipoIniezione.IRS
            Return True
        ElseIf ti = TipoIniezione.DaPalo Then
            If tmat = TipoMatAttrito.ClsMaltaIGU Then
                irs_igu = BustDoixTipoIniezione.IGU
                Return True
            ElseIf tmat = TipoMatAttrito.ClsMaltaIRS Then
                irs_igu = BustDoixTipoIniezione.IRS
                Return True
            End If
        End If
        Return False
    End Function

#Region "Properties"
    ''' <summary>
    ''' Diameter fraction, not validated on set; Controlla reports values outside 0 to 1.
    ''' </summary>
    Public Property CoeffCD() As Double
        Get
            CoeffCD = m_cd
        End Get
        Set(ByVal value As Double)
            m_cd = value
        End Set
    End Property
    Public Property Iniezione() As TipoIniezione
        Get
            Iniezione = m_ti
        End Get
        Set(ByVal value As TipoIniezione)
            m_ti = value
        End Set
    End Property
    ''' <summary>
    ''' Switching between DaClassificazione and a soil type also changes which input the data checks
    ''' require: undrained strength or NSPT.
    ''' </summary>
    Public Property MetQs() As MetodoQs
        Get
            MetQs = m_mqs
        End Get
        Set(ByVal value As MetodoQs)
            m_mqs = value
        End Set
    End Property

    ''' <summary>
    ''' Overwritten by Imposta according to the chosen level, and printed in the report whenever the
    ''' fallback applies.
    ''' </summary>
    Public Property BassaPressioneCoeffNspt() As Double
        Get
            BassaPressioneCoeffNspt = m_bp_cn
        End Get
        Set(ByVal value As Double)
            m_bp_cn = value
        End Set
    End Property

    Public Property BassaPressioneCoeffSu() As Double
        Get
            BassaPressioneCoeffSu = m_bp_cs
        End Get
        Set(ByVal value As Double)
            m_bp_cs = value
        End Set
    End Property
#End Region

#Region "Enumerazioni"
    ''' <summary>
    ''' Value 0 selects the category-based formulas. Every other value minus one is used as a
    ''' BustDoixTipoSuolo, so inserting or reordering members would shift that mapping and change
    ''' the meaning of integers already stored in XML.
    ''' </summary>
    <Serializable()> _
    Public Enum MetodoQs

        DaClassificazione = 0
        Ghiaia = 1
        GhiaiaSabbiosa = 2
        SabbiaGhiaiosa = 3
        SabbiaGrossolana = 4
        SabbiaMedia = 5
        SabbiaFina = 6
        SabbiaLimosa = 7
        Limo = 8
        Argilla = 9
        Marna = 10
        CalcariMarnosi = 11
        GessoAlteratoEFratturato = 12

    End Enum

    ''' <summary>
    ''' Stored as integers in XML, and ConvertiDaXml remaps 0 and 1 when reading 1.0 data, so these
    ''' numeric values must not change.
    ''' </summary>
    <Serializable()> _
    Public Enum TipoIniezione

        DaPalo = 0
        ColaturaAGravita = 1
        DebolePressione = 2
        IniezioneIGU = 3
        IniezioneIRS = 4

    End Enum
#End Region


    ' Oggetto
    Protected Overrides Function CalcolaFs(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, _
                                           ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' For every test value of the layer entry selected by QcStratoInd(iqc) and ida, fills
        ' QcFsc (compression) and QcFst (tension), then narrates the result when rel is given.
        ' Returns False only for missing soil or failed data checks; liquefiable soil returns True
        ' with friction at zero. Tension is compression friction times fsic.QsCoeffTraz, and each
        ' side is then scaled by its own diameter ratio.
        Dim qs, qst As Double
        Dim qsc As Double
        Dim nspt, su As Double
        Dim diac, diat As Double

        Dim i_ig_ir As BustDoixTipoIniezione

        Dim coeff_iniez_qsc As Boolean
        Dim dic, dit As Double
        Dim cdc, cdt As Double
        Dim dicmin, ditmin, dicmax, ditmax As Double
        Dim gt As GeoTerreno
        Dim mci, mct As TipoMatAttrito
        Dim qc As Double
        Dim k As Integer
        Dim rp As RelEParagrafo

        Dim j As Integer
        Dim nspt1, nspt2 As Double
        Dim sur, sur1 As Double
        Dim nspt3, nspt4 As Double


        ' Azzera i valori
        If dp.QcStratoInd(iqc) >= 0 Then
            ' Clearing first means every early return below leaves zero friction, not values from
            ' an earlier run. A negative layer index skips the clearing.
            For k = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(k, iqc) = 0
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(k, iqc) = 0
            Next k
        End If

        ' The soil is fetched at the test position, and a missing soil is reported under the
        ' method's bare name.
        gt = dp.QcStrato(iqc)
        If gt Is Nothing Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota indicata", rel, eer)
            Return False
        End If

        Dim ccd As Boolean
        ccd = True
        If m_mqs <> MetodoQs.DaClassificazione OrElse _
           (m_mqs = MetodoQs.DaClassificazione AndAlso gt.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa) Then
            ' The NSPT-based laws (any soil-type method, or classification in coarse soil) pass 3
            ' and the rest pass 2. CalcolaQs uses the same split, so both data checks agree on
            ' which input is required.
            ccd = ControllaDatiPerQs(dp, ida, iqc, 3, rel, eer)
        Else
            ccd = ControllaDatiPerQs(dp, ida, iqc, 2, rel, eer)
        End If
        If Not ccd Then
            Return False
        End If

        If Not dp.QcLiqOk(iqc) Then
            If Not rel Is Nothing Then
                rp = New RelEParagrafo(rel.Relazione)
                rp.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            ' A liquefiable layer returns True with friction already zeroed, so it contributes
            ' nothing without counting as an error.
            Return True
        End If

        qc = dp.QcZ(iqc).Coordinata
        diac = dp.QcDiamPaloQsc(iqc)
        diat = dp.QcDiamPaloQst(iqc)
        mci = dp.QcMatAttritoQsc(iqc)
        mct = dp.QcMatAttritoQst(iqc)


        i_ig_ir = BustDoixTipoIniezione.IGU
        ' Only the compression-side material mci decides whether grouting enhancement applies. The
        ' tension-side material mct is used only for its own diameter and bounds below.
        coeff_iniez_qsc = TipoIniezionePalo(mci, m_ti, i_ig_ir)
        dic = diac
        dit = diat
        ' cd sono messi a 1 e 0 per facilitare la relazione
        cdc = 1
        cdt = 1
        dicmin = 0
        dicmax = 0
        ditmin = 0
        ditmax = 0
        ' Fallback without enhancement: diameters are kept, both ratios stay 1, and friction comes
        ' from the low-pressure coefficients, with no tension ratio applied.
        If Not coeff_iniez_qsc Then
            dic = diac
            dit = diat
            cdc = 1
            cdt = 1
            If m_mqs = MetodoQs.DaClassificazione Then
                Select Case gt.ClasseTerreno.Categoria
                    Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
                        For j = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                            nspt = dp.QcNSpt(j, iqc)
                            ' For example, NSPT 20 with m_bp_cn 0.015 gives 0.3; with QsCoeffTraz
                            ' 0.8 the tension value is 0.24.
                            nspt1 = m_bp_cn * nspt
                            nspt2 = nspt1 * fsic.QsCoeffTraz
                            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(j, iqc) = nspt1
                            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(j, iqc) = nspt2

                        Next j
                    Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
                        For j = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                            su = gt.Su(j)
                            ' When the soil safety setting is active, su is replaced by its
                            ' corrected value. The report repeats the same correction so the
                            ' printed strength matches the one used.
                            If fsic.UsaFsTerreno Then
                                su = fsic.FsTerreno.SuCorretto(su)
                            End If
                            sur = m_bp_cs * su
                            sur1 = sur * fsic.QsCoeffTraz
                            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(j, iqc) = sur
                            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(j, iqc) = sur1
                        Next j
                    Case Else
                        ' Under the classification method, categories other than coarse or fine
                        ' get zero friction, already set at the start but written again
                        ' explicitly.
                        For j = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(j, iqc) = 0
                            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(j, iqc) = 0
                        Next j
                End Select
            Else
                ' Soil-type methods fall back to the NSPT coefficient whatever the soil category.
                For j = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    nspt = dp.QcNSpt(j, iqc)
                    nspt3 = m_bp_cn * nspt
                    nspt4 = nspt3 * fsic.QsCoeffTraz
                    dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(j, iqc) = nspt3
                    dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(j, iqc) = nspt4
                Next j
            End If

        Else
            ' si calcola il diametro di iniezione
            dic = CalcolaDI(gt.ClasseTerreno.Categoria, mci, diac, m_cd, m_ti, m_mqs)
            ' The tension diameter uses the tension-side material, so the two sides can get
            ' different multipliers.
            dit = CalcolaDI(gt.ClasseTerreno.Categoria, mct, diat, m_cd, m_ti, m_mqs)
            ' The bounds feed only the percentages in the report text.
            CalcolaCDLim(gt.ClasseTerreno.Categoria, mci, m_ti, m_mqs, dicmin, dicmax)
            CalcolaCDLim(gt.ClasseTerreno.Categoria, mct, m_ti, m_mqs, ditmin, ditmax)
            ' si valutano gli attriti
            If diac > 0 Then
                ' Ratio of bulb to drilled diameter; for example, 0.23 / 0.2 = 1.15. The report
                ' states it is equivalent to raising the friction by that factor. A zero or
                ' negative drilled diameter falls back to 1 instead of dividing.
                cdc = dic / diac
            Else
                cdc = 1
            End If
            If diat > 0 Then
                cdt = dit / diat
            Else
                cdt = 1
            End If

            If m_mqs = MetodoQs.DaClassificazione Then
                Select Case gt.ClasseTerreno.Categoria
                    Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
                        For j = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                            nspt = dp.QcNSpt(j, iqc)
                            ' Example chain: NSPT 20 gives 1.0, then cdc 1.15 gives compression
                            ' friction 1.15.
                            qsc = CalcolaFsNonCoe(nspt, 1)
                            ' Tension is derived from the unscaled friction before the compression
                            ' ratio is applied, then receives the tension ratio cdt on its own.
                            qst = qsc * fsic.QsCoeffTraz
                            qsc = qsc * cdc
                            qst = qst * cdt
                            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(j, iqc) = qsc
                            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(j, iqc) = qst
                        Next j
                    Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
                        For j = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                            su = gt.Su(j)
                            If fsic.UsaFsTerreno Then
                                su = fsic.FsTerreno.SuCorretto(su)
                            End If
                            ' CalcolaFsCoe resolves the grouting again from mci; that resolution
                            ' succeeded already, so it returns a grouted value here.
                            qsc = CalcolaFsCoe(mci, m_ti, su)
                            qst = qsc * fsic.QsCoeffTraz
                            qsc = qsc * cdc
                            qst = qst * cdt
                            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(j, iqc) = qsc
                            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(j, iqc) = qst
                        Next j
                    Case Else
                        For j = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(j, iqc) = 0
                            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(j, iqc) = 0
                        Next j
                End Select
            Else
                For j = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    nspt = dp.QcNSpt(j, iqc)
                    ' CalcolaFsBustDoix resolves the grouting again from mci, which already
                    ' succeeded on this branch, and applies the law named by m_mqs.
                    qs = CalcolaFsBustDoix(mci, m_ti, m_mqs, nspt)
                    qst = qs * fsic.QsCoeffTraz
                    qs = qs * cdc
                    qst = qst * cdt
                    dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(j, iqc) = qs
                    dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(j, iqc) = qst
                Next j
            End If
        End If

        ' relazioni
        If Not rel Is Nothing Then
            Dim co As UMis.OpzTesto
            ' Default text options for every value printed in this report paragraph.
            co = UMis.OpzTesto.Predefinito

            ' One paragraph collects the whole narrative for this test position.
            rp = New RelEParagrafo(rel.Relazione)
            If coeff_iniez_qsc Then
                ' parte sul diametro di iniezione
                If cdc > 1 Then
                    rp.Inserisci("Il diametro della perforazione vale ")
                    rp.Inserisci(diac, UMisConvenzioni.Tipologia.Lunghezze, rel.UMConvenzioni, co)
                    rp.Inserisci(". Nel terreno interessato da un'iniezione in pressione")
                    Select Case i_ig_ir
                        Case BustDoixTipoIniezione.IGU
                            rp.Inserisci(" (IGU - iniezione globale unica in pressione),")
                        Case BustDoixTipoIniezione.IRS
                            rp.Inserisci(" (IRS - iniezioni ripetute e selettive ad alta pressione),")
                        Case Else
                            rp.Inserisci(",")
                    End Select
                    rp.Inserisci(" il diametro medio del bulbo di malta è incrementato rispetto a quello di perforazione. ")
                    ' For example, bounds 1.5 and 2.0 print "tra 50% e 100%" and cdc 1.75 prints
                    ' "si sceglie 75%". Equal bounds give the single-percentage sentence.
                    If dicmin <> dicmax Then
                        rp.Inserisci(String.Format("Gli Autori suggeriscono di considerare un incremento tra {0:N0}% e {1:N0}%, ", _
                                                   100.0 * (dicmin - 1), 100.0 * (dicmax - 1)))
                        rp.Inserisci(String.Format("si sceglie {0:N0}%. ", 100.0 * (cdc - 1)))
                    Else
                        rp.Inserisci(String.Format("Gli Autori suggeriscono di considerare un incremento del {0:N0}%. ", _
                                                   100.0 * (cdc - 1)))
                    End If
                    rp.Inserisci("Il diametro medio del bulbo di malta pari a ")
                    rp.Inserisci(dic, UMisConvenzioni.Tipologia.Lunghezze, rel.UMConvenzioni, co)
                    rp.Inserisci(String.Format(", il che equivale ad incrementare l'attrito per {0:N2}. ", cdc))
                End If

                ' Same NSPT-versus-strength split as the data check, so the text names the input
                ' that was actually used.
                If m_mqs <> MetodoQs.DaClassificazione OrElse _
                   (m_mqs = MetodoQs.DaClassificazione AndAlso gt.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa) Then
                    ' One test value is reported inside a sentence, and several as a
                    ' comma-separated list with the count.
                    If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                        rp.Inserisci("L'attrito bulbo-terreno è stimato in funzione del valore di Nspt.")
                        rp.Inserisci(String.Format(" Alla quota di interesse si ha un Nspt di " & _
                                                   "{0:N1} [colpi/piede]. ", dp.QcNSpt(0, iqc)))
                    Else
                        rp.Inserisci("Alla quota di interesse si riscontrano i seguenti valori di Nspt")
                        rp.Inserisci(String.Format(" ({0} prove): ", dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero))
                        For j = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                            If j > 0 Then
                                rp.Inserisci(", ")
                            End If
                            rp.Inserisci(String.Format("{0:N1}", dp.QcNSpt(j, iqc)))
                        Next
                        rp.Inserisci(" [colpi/piede]. ")
                    End If

                ElseIf gt.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine Then
                    rp.Inserisci("L'attrito bulbo-terreno è stimato in funzione della resistenza al taglio non drenata s")
                    ' The subscript after "u" is "d" when the soil correction is active and "k"
                    ' otherwise, matching the value used in the calculation.
                    rp.Inserisci("u", RelStileTes.RelPosTesto.Pedice)

                    If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                        If fsic.UsaFsTerreno Then
                            rp.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                            rp.Inserisci(" (")
                            rp.Inserisci(fsic.FsTerreno.SuCorretto(gt.Su(0)), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, co)
                            rp.Inserisci("). ")
                        Else
                            rp.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                            rp.Inserisci(" (")
                            rp.Inserisci(gt.Su(0), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, co)
                            rp.Inserisci("). ")
                        End If
                    Else
                        If fsic.UsaFsTerreno Then
                            rp.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                        Else
                            rp.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                        End If
                        rp.Inserisci(String.Format(" ({0} valori: ", dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero))
                        For j = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                            If j > 0 Then
                                rp.Inserisci(", ")
                            End If
                            If fsic.UsaFsTerreno Then
                                rp.Inserisci(fsic.FsTerreno.SuCorretto(gt.Su(j)), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, co)
                            Else
                                rp.Inserisci(gt.Su(j), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, co)
                            End If
                        Next
                        rp.Inserisci("). ")
                    End If

                End If
            Else
                ' Fallback narrative. It states that the bulb keeps the drilled diameter, then
                ' prints the coefficient actually applied.
                rp.Inserisci("La tipologia di iniezione del micropalo non rientra tra quelle previste dagli Autori (IGU o IRS). ")
                rp.Inserisci("Il diametro medio del bulbo di malta è assunto pari a quello di perforazione. ")
                If m_mqs <> MetodoQs.DaClassificazione OrElse _
                   (m_mqs = MetodoQs.DaClassificazione AndAlso gt.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa) Then
                    If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                        rp.Inserisci("L'attrito bulbo-terreno è stimato in funzione del valore di Nspt, " & _
                                     "come per un palo trivellato, tramite un coefficiente pari a ")
                        ' The coefficient prints with three decimals, for example 0.015.
                        rp.Inserisci(String.Format("{0:N3}.", m_bp_cn))
                        rp.Inserisci(String.Format(" Alla quota di interesse si ha un Nspt di " & _
                                                   "{0:N1} [colpi/piede]. ", dp.QcNSpt(0, iqc)))
                    Else
                        rp.Inserisci("Alla quota di interesse si riscontrano i seguenti valori di Nspt")
                        rp.Inserisci(String.Format(" ({0} prove): ", dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero))
                        For j = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                            If j > 0 Then
                                rp.Inserisci(", ")
                            End If
                            rp.Inserisci(String.Format("{0:N1}", dp.QcNSpt(j, iqc)))
                        Next
                        rp.Inserisci(" [colpi/piede]. ")
                    End If

                ElseIf gt.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine Then
                    rp.Inserisci("L'attrito bulbo-terreno è stimato in funzione della resistenza al taglio non drenata s")
                    rp.Inserisci("u", RelStileTes.RelPosTesto.Pedice)

                    If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                        If fsic.UsaFsTerreno Then
                            rp.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                            rp.Inserisci(" (")
                            rp.Inserisci(fsic.FsTerreno.SuCorretto(gt.Su(0)), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, co)
                            rp.Inserisci(") ")
                        Else
                            rp.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                            rp.Inserisci(" (")
                            rp.Inserisci(gt.Su(0), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, co)
                            rp.Inserisci(") ")
                        End If
                        rp.Inserisci(", come per un palo trivellato, tramite un coefficiente pari a ")
                        ' The shear-strength coefficient is named only in the single-value
                        ' wording; the list wording omits it.
                        rp.Inserisci(String.Format("{0:N3}. ", m_bp_cs))
                    Else
                        If fsic.UsaFsTerreno Then
                            rp.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                        Else
                            rp.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                        End If
                        rp.Inserisci(String.Format(" ({0} valori: ", dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero))
                        For j = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                            If j > 0 Then
                                rp.Inserisci(", ")
                            End If
                            If fsic.UsaFsTerreno Then
                                rp.Inserisci(fsic.FsTerreno.SuCorretto(gt.Su(j)), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, co)
                            Else
                                rp.Inserisci(gt.Su(j), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, co)
                            End If
                        Next
                        rp.Inserisci("). ")
                    End If
                End If
            End If


            ' A single value prints with its unit. Several values print as bare numbers
            ' (OpzioniNumero) followed by one unit symbol (OpzioniSimbolo). Only compression
            ' values are listed.
            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                rp.Inserisci("Il valore complessivo dell'attrito laterale calcolato è ")
                rp.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, co)
            Else
                rp.Inserisci("I valori di attrito laterale calcolati sono: ")
                For j = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    If j > 0 Then
                        rp.Inserisci(", ")
                    End If
                    rp.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(j, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, co.OpzioniNumero)
                Next

                rp.Inserisci(" ")
                rp.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, co.OpzioniSimbolo)
            End If
            rp.Inserisci(".")

        End If


        Return True
    End Function

    Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' Runs the base summation stages in a fixed order. CalcolaQsConSommaFs1 returns an index
        ' that stages 2 and 3 need. The index stays -1 when the layer has no soil, and a negative
        ' value from stage 1 also stops the sequence. Any failing stage returns False.
        Dim nspr As Integer

        nspr = -1
        ' Se è definito il terreno nello strato
        If Not dp.StTerreno(ist) Is Nothing Then
            ' Same 3/2 selection as in CalcolaFs, here based on the layer's soil rather than on
            ' the soil at a test position.
            If m_mqs <> MetodoQs.DaClassificazione OrElse _
               (m_mqs = MetodoQs.DaClassificazione AndAlso dp.StTerreno(ist).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa) Then
                nspr = CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.BustamanteDoix, 3, fsic, orel, eer)
            Else
                nspr = CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.BustamanteDoix, 2, fsic, orel, eer)
            End If
        End If
        If nspr < 0 Then
            Return False
        End If

        If Not CalcolaQsConSommaFs2(dp, ist, nspr, fsic, orel, eer) Then
            Return False
        End If

        Return CalcolaQsConSommaFs3(dp, ist, nspr, fsic, orel, eer)
    End Function

    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
        ' Writes the method name and then the first failing reason to rl. Returns the static
        ' suitability unless the layer has no soil, the layer is not loose soil, or (when cdd is
        ' set) the required data are missing.
        Dim gt As GeoTerreno
        Dim mci As Geo.MCalIndicazione

        GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

        gt = dp.StTerreno(ist)
        If gt Is Nothing Then
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        If gt.Tipo <> Geo.TipoTerreno.Terreno Then
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        ' The pile execution type and soil class decide suitability, and the verdict is written
        ' before the data checks.
        mci = Indicato(dp.Palo.Tipo, gt.ClasseTerreno)
        GeoPalo.AggiungiTestoRelIdoneita(mci, rl)

        ' Controllo dati
        If cdd Then
            If gt.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine Then
                ' Fine soil needs at least one undrained strength value and coarse soil at least
                ' one SPT test. Other categories are not checked because the static Indicato
                ' already marks them not indicated.
                If dp.StTerreno(ist).SuNumero <= 0 Then
                    GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di resistenza al taglio non drenata.", rl)
                    Return Geo.MCalIndicazione.NonIndicato
                End If
            ElseIf gt.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa Then
                If dp.ProvaSPTNumero <= 0 Then
                    GeoPalo.AggiungiTestoRelErrore("Non sono definite prove SPT.", rl)
                    Return Geo.MCalIndicazione.NonIndicato
                End If
            End If
        End If
        Return mci
    End Function

    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
        ' Resets to classification with IGU and sets cd and both coefficients from the level.
        ' Coefficients grow from 0.01/0.3 at the minimum to 0.02/0.6 in the Else case; the medium
        ' level matches the constructor defaults.
        m_mqs = MetodoQs.DaClassificazione
        ' cd comes from Util.CalcolaLivello with bounds 0 and 1 for the chosen level.
        m_cd = Util.CalcolaLivello(0, 1, liv)
        m_ti = TipoIniezione.IniezioneIGU
        Select Case liv
            Case Util.Scala5Valori.LivelloMinimo
                m_bp_cn = 0.01
                m_bp_cs = 0.3
            Case Util.Scala5Valori.LivelloBasso
                m_bp_cn = 0.012
                m_bp_cs = 0.4
            Case Util.Scala5Valori.LivelloMedio
                m_bp_cn = 0.015
                m_bp_cs = 0.45
            Case Util.Scala5Valori.LivelloAlto
                m_bp_cn = 0.017
                m_bp_cs = 0.5
            Case Else
                m_bp_cn = 0.02
                m_bp_cs = 0.6
        End Select
    End Sub

    Public Overrides Function Nome(ByVal ns As Boolean) As String
        ' True gives the bare name for messages; False wraps it as Metodo "…" for headings.
        If ns Then
            Return Nome()
        Else
            Return String.Format("Metodo ""{0}"".", Nome())
        End If
    End Function

    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        ' ino True prefixes "Metodo" and the name to the shared description.
        If ino Then
            Return "Metodo " & Nome() & ". " & Descrizione()
        Else
            Return Descrizione()
        End If
    End Function

    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
        Dim ne As Integer

        ' The errors are counted as the difference in NumeroErrori, so errors already present in
        ' aee are not counted.
        ne = aee.NumeroErrori

        ' cd is an interpolation fraction, so values outside 0 to 1 would extrapolate beyond the
        ' table coefficients.
        If m_cd < 0 OrElse m_cd > 1 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "Rapporto per diametro di iniezione non valido", Nothing, aee)
        End If

        Return aee.NumeroErrori - ne
    End Function


    Public Overrides Function Clone() As GeoPaloMetQs
        ' Delegates to the copy constructor.
        Return New GeoPaloMetQsBustamanteDoix(Me)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Equal only when base equality holds and all five settings match exactly; the Double
        ' fields are compared without tolerance.
        If Not MyBase.Equals(obj) Then
            Return False
        End If

        If obj Is Nothing Then
            Return False
        End If

        If Not TypeOf (obj) Is GeoPaloMetQsBustamanteDoix Then
            Return False
        End If

        Dim p As GeoPaloMetQsBustamanteDoix
        p = DirectCast(obj, GeoPaloMetQsBustamanteDoix)

        If m_cd <> p.m_cd Then
            Return False
        End If

        If m_ti <> p.m_ti Then
            Return False
        End If

        If m_mqs <> p.m_mqs Then
            Return False
        End If

        If m_bp_cn <> p.m_bp_cn Then
            Return False
        End If

        If m_bp_cs <> p.m_bp_cs Then
            Return False
        End If

        Return True
    End Function

    Public Overloads Shared Operator =(ByVal a As GeoPaloMetQsBustamanteDoix, ByVal b As GeoPaloMetQsBustamanteDoix) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If a Is Nothing Then
            Return b Is Nothing
        End If

        Return a.Equals(b)
    End Operator


    Public Overloads Shared Operator <>(ByVal a As GeoPaloMetQsBustamanteDoix, ByVal b As GeoPaloMetQsBustamanteDoix) As Boolean
        ' Defined through = so the Nothing handling lives in one place.
        Return Not (a = b)
    End Operator


    ' ******************************************
    '
    ' PARTE RELATIVA ALLA CONVERSIONE IN XML
    '
    ' ******************************************

    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
        ' Writes versione 2.0 so ConvertiDaXml skips the 1.0 grouting remap. Enums are stored as
        ' integers, and XmlConvert keeps the number format independent of culture.
        wrt.WriteStartElement("GeoPaloMetQsBustamanteDoix", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "2.0")
        wrt.WriteAttributeString("cd", ns_uri, Xml.XmlConvert.ToString(m_cd))
        wrt.WriteAttributeString("ti", ns_uri, Xml.XmlConvert.ToString(CInt(m_ti)))
        wrt.WriteAttributeString("mqs", ns_uri, Xml.XmlConvert.ToString(CInt(m_mqs)))
        wrt.WriteAttributeString("bp_cn", ns_uri, Xml.XmlConvert.ToString(m_bp_cn))
        wrt.WriteAttributeString("bp_cs", ns_uri, Xml.XmlConvert.ToString(m_bp_cs))

        ' Lo scrive la classe base
        MyBase.ConvertiInXml(wrt, ns_uri)

        ' Closing after the base call nests the base class content inside this element.
        wrt.WriteEndElement()
    End Sub

    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
        Dim ver As Double
        Dim lvl As Integer
        Dim attr As String

        ' The reader must be positioned on this element's start tag.
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQsBustamanteDoix" Then
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsBustamanteDoix", rdr.LocalName)
        End If

        ' Attributi
        ' Versione: solo attributo obbligatorio
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            ' versione must be the first attribute, because only the first attribute is checked
            ' for it.
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsBustamanteDoix", "versione")
        End If
        If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" Then
            Throw New ErrXmlConvVersioneException("GeoPaloMetQsBustamanteDoix", rdr.Value)
        End If
        ' The numeric form is used only for the ver < 2 remap below.
        ver = Xml.XmlConvert.ToDouble(rdr.Value)

        ' Nella versione 1 non era previsto il metodo da laboratorio,
        ' pertanto viene assegnato il metodo di calcolo da classificazione.
        m_mqs = MetodoQs.DaClassificazione
        ' Defaults are set before the attribute loop, so attributes missing from 1.0 data keep
        ' them. Attributes with unknown names are skipped.
        m_bp_cn = 0.015
        m_bp_cs = 0.45

        ' Gli altri attributi
        While rdr.MoveToNextAttribute()
            attr = rdr.LocalName
            If attr = "cd" Then
                m_cd = Xml.XmlConvert.ToDouble(rdr.Value)
            ElseIf attr = "ti" Then
                m_ti = Xml.XmlConvert.ToInt32(rdr.Value)
            ElseIf attr = "mqs" Then
                m_mqs = Xml.XmlConvert.ToInt32(rdr.Value)
            ElseIf attr = "bp_cn" Then
                m_bp_cn = Xml.XmlConvert.ToDouble(rdr.Value)
            ElseIf attr = "bp_cs" Then
                m_bp_cs = Xml.XmlConvert.ToDouble(rdr.Value)
            End If
        End While
        ' Conversione iniezioni
        If ver < 2 Then
            ' For 1.0 data, 0 becomes IniezioneIGU and 1 becomes IniezioneIRS; other values are
            ' kept.
            If m_ti = TipoIniezione.DaPalo Then
                m_ti = TipoIniezione.IniezioneIGU
            ElseIf m_ti = TipoIniezione.ColaturaAGravita Then
                m_ti = TipoIniezione.IniezioneIRS
            End If
        End If
        ' Me lo metto qui perchè nella versione 1.0 non c'era obbligo di ordine
        ' e permettere quindi a versioni successive di inserire elementi
        ' prima del terreno che questa classe non conosce
        rdr.MoveToElement()
        ' Depth of the element itself, taken after leaving the attributes.
        lvl = rdr.Depth

        ' Elemento vuoto?
        rdr.Read()
        ' A depth not greater than the element's after one Read means there are no children.
        If rdr.Depth <= lvl Then
            Return
        End If

        ' Legge il primo elemento figlio, saltando i nodi che non sono elementi
        While rdr.Depth > lvl
            ' Se e' un elemento
            If rdr.NodeType = Xml.XmlNodeType.Element Then
                ' Lo legge la classe base
                MyBase.ConvertiDaXml(rdr, ns_uri)

                ' Esce da eventuale livello in piu'
                XmlConv.XmlEsciDaElemento(rdr, lvl)
                Return
            End If

            ' Passa al prossimo nodo
            rdr.Read()
        End While
    End Sub

    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Returns the same element name ConvertiInXml writes, with an optional prefix and colon.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetQsBustamanteDoix"
        Else
            Return ns_prefix & ":" & "GeoPaloMetQsBustamanteDoix"
        End If
    End Function

End Class
