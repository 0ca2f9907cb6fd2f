Imports System.Xml

''' <summary> metodo applicato a pali in terreni sciolti/argille (prove penetrometriche CPT) </summary>
<System.Serializable()> _
Public NotInheritable Class GeoPaloMetQbProvaCPT
    Inherits GeoPaloMetQb

    ''' <summary>
    ''' Stored in XML as its integer value ("ts"), so the numbers must not change or saved files
    ''' will load as a different soil type.
    ''' </summary>
    <System.Serializable()> _
    Public Enum TipologiaTerreno As Integer
        ''' <summary>
        ''' Not a soil type of its own: it is resolved for each layer from its subgroup and OCR
        ''' by TipologiaTerrenoDaClassificazione.
        ''' </summary>
        DaClassificazione = 0
        SabbiaFineOGrossaOCR1 = 1
        SabbiaEGhiaiaOSabbieOCR24 = 2
        GhiaieESabbieOCR610 = 3
        CoefficientePaloTerreno = 4 ' metodo non descritto nelle norme
    End Enum

    ''' <summary>nome univoco (in una lista) </summary>
    Public Overloads Shared Function Nome() As String
        Return "Prova CPT"
    End Function
    ''' <summary>descrizione sul metodo</summary>
    Public Overloads Shared Function Descrizione() As String
        Return "La portata di base viene ottenuta a partire dalla resistenza all'avanzamento della punta di una prova CPT, considerando nel caso di terreno non omogeneo un effetto scala per un tratto pari al numero di diametri del palo specificati. Questo metodo e' applicabile a terreni non coesivi, sia per pali infissi che per pali trivellati (avendo cura di definire cedimenti appropriati)."
    End Function
    ''' <summary> descrizione del calcolo, inserita in una relazione </summary>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
        ' aggiunge un testo di descrizione
        Dim pr As RelEParagrafo = New RelEParagrafo(rl)
        pr.Inserisci("La capacità portante in terreni sciolti può essere valutata in base ai risultati di prove penetrometrice statiche. Esiste una correlazione di natura empirica, che tiene conto del tipo di terreno e degli effetti scala legati alle condizioni stratigrafiche. ")
        pr.Inserisci("Questo metodo e' applicabile a terreni non coesivi, sia per pali infissi (s/D~8÷10%) che per pali trivellati (s/D~25÷30%).")
        RelFormula(rl)
    End Sub
    ''' <summary> descrizione della formula: aggiungi il valore limite ammissibile al termine s </summary>
    Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
        ' paragrafo
        Dim prf As New RelEParagrafo
        ' q
        Dim tes As New RelTesto
        tes.Stringa = "q"
        prf.Inserisci(tes)
        ' L
        tes = New RelTesto
        tes.Stringa = "lim"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        prf.Inserisci(tes)
        ' =
        tes = New RelTesto
        tes.Stringa = " = "
        prf.Inserisci(tes)
        ' k
        tes = New RelTesto
        tes.Stringa = "k"
        prf.Inserisci(tes)
        ' c
        tes = New RelTesto
        tes.Stringa = "c"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        prf.Inserisci(tes)
        ' q
        tes = New RelTesto
        tes.Stringa = " q"
        prf.Inserisci(tes)
        ' c
        tes = New RelTesto
        tes.Stringa = "c"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        prf.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = " < 15 MPa"
        prf.Inserisci(tes)
        ' aggiunge il paragrafo
        rl.Aggiungi(prf)
    End Sub

    ''' <summary>verifica se il metodo è indicato in queste condizioni (solo per sabbie e ghiaie)</summary>
    Public Overloads Shared Function Indicato(ByVal ms As MideVan.Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno, ByVal ocr As Double, ByVal ts As TipologiaTerreno) As Geo.MCalIndicazione
        Select Case ms
            Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua, Geo.ModEsecPalo.Avvitato
                ' The caller's ts is passed on by reference and overwritten, so the verdict
                ' depends only on the subgroup and the OCR, never on the chosen type.
                ' Subgroups or OCR values with no mapping give NonIndicato.
                If Not TipologiaTerrenoDaClassificazione(ct.Sottogruppo, ocr, ts) Then Return Geo.MCalIndicazione.NonIndicato
                Return Geo.MCalIndicazione.Indicato
            ' Micropiles always get Cautela, whatever the soil.
            Case Geo.ModEsecPalo.Micropalo
                Return Geo.MCalIndicazione.Cautela
            Case Else
                Return Geo.MCalIndicazione.NonIndicato
        End Select
    End Function
    ''' <summary>verifica se il metodo è indicato in queste condizioni</summary>
    Public Overloads Shared Function Indicato(ByVal ms As MideVan.Geo.ModEsecPalo, ByVal ct As MideVan.GeoClasseRoccia) As Geo.MCalIndicazione
        ' Rock layers are never suitable for this method.
        Return Geo.MCalIndicazione.NonIndicato
    End Function

    ''' <summary>
    ''' determina il coefficiente di riduzione di Fk (laddove la resistenza ftip al variare della quota
    ''' assume un valore molto maggiore di quella esistente al livello di quota zb0)
    ''' z0, qc0</summary>
    Public Shared Function CalcolaCrSup(ByVal z0 As Double, ByVal qc0 As Double, ByVal z As Double, ByVal qc As Double, _
                                        ByVal zl0 As Double, ByVal qcl0 As Double) As Double
        ' Guards the division by qc below. A zero reading gives no reduction instead of a
        ' division by zero.
        If qc = 0.0# Then Return 1.0# 'annulla il valore
        ' coeff. fk/ftip in cima al terreno
        If z > zl0 Then
            ' Linear interpolation from qc0 at z0 (a = 0) to qcl0 at zl0 (a = 1). Example: z0
            ' = 10, zl0 = 5, z = 8, qc0 = 10, qcl0 = 4 gives a = 0.4, ftp = 7.6, and with qc =
            ' 12 the factor is 7.6 / 12 = 0.633. The divisor is zero if z0 = zl0; CalcolaCr
            ' only calls this with dz > 0.
            Dim a As Double = (z0 - z) / (z0 - zl0)
            Dim ftp As Double = qc0 + (qcl0 - qc0) * a
            ' The factor drops below 1 only when the reading exceeds the interpolated line.
            ' Otherwise it stays 1, never above.
            If qc > ftp Then
                Return ftp / qc
            Else       ' pari a 1
                Return 1.0#
            End If
        Else
            Return 1.0#
        End If
    End Function
    ''' <summary>
    ''' determina il coefficiente di riduzione di Fk (laddove la resistenza ftip al variare della quota
    ''' assume un valore molto maggiore di quella esistente al livello di quota zb0)
    ''' z1, qc1</summary>
    Public Shared Function CalcolaCrInf(ByVal zl1 As Double, ByVal qcl1 As Double, ByVal z As Double, ByVal qc As Double, _
                                        ByVal z1 As Double, ByVal qc1 As Double) As Double
        ' Guards the division by qc below, as in CalcolaCrSup.
        If qc = 0.0# Then Return 1.0# 'annulla il valore
        ' coeff. fk/ftip alla piede del terrebo, il minimo tra quello riferito alla base del palo e quello riferito all'estremita
        If z < zl1 Then
            ' b = 0 at z1 and 1 at zl1. Example: z1 = 12, zl1 = 18, z = 15, qc1 = 10, qcl1 = 4
            ' gives b = 0.5 and ftp1 = 7. With qc = 14 the factor is 0.5.
            Dim b As Double = (z - z1) / (zl1 - z1)
            Dim ftp1 As Double = qc1 + (qcl1 - qc1) * b
            If qc > ftp1 Then
                Return ftp1 / qc
            Else        ' 1
                Return 1.0#
            End If
        Else
            Return 1.0#
        End If
    End Function
    ''' <summary>
    ''' determina il coefficiente di riduzione di Fk (laddove la resistenza ftip al variare della quota
    ''' assume un valore molto maggiore di quella esistente al livello di quota zb0)
    ''' z1, qc1: prove CPT sopra e sotto lo strato su cui è posta la base del palo
    ''' zl0, zl1: quote a cui è valutata la resistenza qcl0, qcl1, frutto della media delle qc misurate su lunghezze pari a Ls</summary>
    Public Shared Function CalcolaCrSupInf(ByVal z As Double, ByVal qc As Double, ByVal z0 As Double, ByVal qc0 As Double, _
                                           ByVal zl0 As Double, ByVal qcl0 As Double, _
                                           ByVal zl1 As Double, ByVal qcl1 As Double, ByVal z1 As Double, ByVal qc1 As Double) As Double
        Dim crsup, crinf As Double
        ' effetto scala sopra
        crsup = CalcolaCrSup(z0, qc0, z, qc, zl0, qcl0)
        ' effetto scala sotto
        crinf = CalcolaCrInf(zl1, qcl1, z, qc, z1, qc1)
        ' prende quello minimo
        If crsup < crinf Then Return crsup
        ' The smaller factor, and so the stronger reduction, wins. On a tie both are equal.
        Return crinf
    End Function

    ''' <summary>calcola qcpr, resistenza alla punta ridotta di eventuali effetti di scala
    ''' iqc: indice della resistenza pposta alla base del palo
    ''' icpt: indice della prova CPT a cui si riferisce la resistenza
    ''' dz: distanza a cui è definito l'effetto scala</summary>
    Private Shared Function CalcolaCr(ByVal dp As GeoDatiPalo, ByVal iqc As Integer, ByVal icpt As Integer, ByVal dz As Double, _
                                      ByRef qcpr As Double, ByRef crsc As Double) As Boolean
        ' Set before any early exit, so a failure leaves qcpr = 0 and crsc = 1, and the
        ' caller's product qcpr * crsc becomes 0.
        qcpr = 0.0#     ' resistenza ridotta
        crsc = 1.0#
        ' resistenze e quote agli estremi dello strato
        Dim qc0, qc1, ql0, ql1, z0, z1 As Double
        ' quota del punto di controllo
        Dim z As Double = dp.QcZ(iqc).Coordinata
        ' quote a cui si valuta l'effetto scala
        Dim zl0, zl1 As Double
        Dim iz0, iz1, idum As Integer
        ' determina l'effetto scala se richiesto
        If dz > 0.0# Then
            ' assume gli indici degli estremi superiore e inferiore
            If Not dp.StIndDaQc(iqc, idum, iz0, iz1) Then
                qcpr = 0.0#
                crsc = 1.0#
                ' The layer bounds for this control point could not be found. The caller
                ' treats False as "coefficient not computable".
                Return False
            End If
            qcpr = dp.QcQcCpt(icpt, iqc)    ' resistenza associata al punto di controllo
            z0 = dp.QcZ(iz0).Coordinata
            qc0 = dp.QcQcCpt(icpt, iz0)
            ' DatiCptQc reads the test at an arbitrary depth, while QcQcCpt reads it at a
            ' stored index. zl0 and zl1 need not fall on stored points.
            zl0 = z0 - dz  ' parte dall'estremo superiore e sale della distanza per effetto scala
            ql0 = dp.DatiCptQc(icpt, zl0)
            z1 = dp.QcZ(iz1).Coordinata
            qc1 = dp.QcQcCpt(icpt, iz1)
            zl1 = z1 + dz  ' parte dall'estremo inferiore e scende della distanza per effetto scala
            ql1 = dp.DatiCptQc(icpt, zl1)
            ' coefficiente riduzione totale
            crsc = CalcolaCrSupInf(z, qcpr, z0, qc0, zl0, ql0, zl1, ql1, z1, qc1)
        Else
            ' dz <= 0 (zero or negative diameters) turns the scale effect off, so the raw
            ' reading is used.
            qcpr = dp.QcQcCpt(icpt, iqc)
            crsc = 1.0#
        End If
        Return True
    End Function

    ''' <summary>calcola il valore limite ragionando sulla tipologia del terreno, secondo le formule per il calcolo</summary>
    Private Shared Function CalcolaQlMax(ByVal qc As Double, ByVal tp As Geo.ModEsecPalo, ByVal sg As GeoClasseTerreno.SUSottoGruppo, ByVal ocr As Double, _
                                        ByVal ca As Double, ByVal cs As Double, ByVal na As Double, ByVal ns As Double, ByVal ts As TipologiaTerreno) As Double
        ' A zero or negative reading gives limit 0, so the later Math.Min result is 0 as well.
        If qc <= 0.0# Then Return 0.0#      ' parametro non valido
        ' Resolves ts through the ByRef argument, so the Select below sees the resolved type.
        ' Unclassifiable soil gives limit 0.
        If ts = TipologiaTerreno.DaClassificazione AndAlso Not TipologiaTerrenoDaClassificazione(sg, ocr, ts) Then Return 0.0#
        Select Case ts
            Case TipologiaTerreno.SabbiaFineOGrossaOCR1 ' effetto scala e resistenza massima considerata
                ' Cap only. Example: qc = 120 gives 120, and qc = 180 gives 150. 150 is in the
                ' units of qc.
                Return Math.Min(qc, 150.0#)
            Case TipologiaTerreno.SabbiaEGhiaiaOSabbieOCR24 ' effetto scala e resistenza massima considerate
                ' Proportional limit reaching 150 at qc = 220. Example: qc = 110 gives 150 *
                ' 110 / 220 = 75.
                If qc >= 220.0# Then
                    Return 150.0#
                Else
                    Return 150.0# * qc / 220.0#
                End If
            Case TipologiaTerreno.GhiaieESabbieOCR610   ' effetto scala e resistenza massima
                ' Proportional limit reaching 150 at qc = 290. Example: qc = 145 gives 75.
                If qc >= 290.0# Then
                    Return 150.0#
                Else
                    Return 150.0# * qc / 290.0#
                End If
            Case TipologiaTerreno.CoefficientePaloTerreno
                ' Only the soil group matters here, not the subgroup.
                Dim sug As GeoClasseTerreno.SUGruppo = GeoClasseTerreno.GruppoDaSottogruppo(sg)
                Dim qlm As Double = 0.0#
                Select Case sug
                    ' Group G/S: Infisso and Avvitato use ns, every other execution uses na.
                    Case GeoClasseTerreno.SUGruppo.G, GeoClasseTerreno.SUGruppo.S
                        ' tipologia terreno
                        Select Case tp
                            Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato  ' infissi: a spostamento singolo
                                qlm = qc * ns
                            Case Else   ' a pali trivellati e natante
                                qlm = qc * na
                        End Select
                    ' Group L/H: Infisso and Avvitato use cs, every other execution uses ca.
                    ' Groups not listed keep qlm = 0.
                    Case GeoClasseTerreno.SUGruppo.L, GeoClasseTerreno.SUGruppo.H
                        ' tipologia terreno
                        Select Case tp
                            Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato  ' infissi: a spostamento singolo
                                qlm = qc * cs
                            Case Else   ' a pali trivellati e natante
                                qlm = qc * ca
                        End Select
                End Select
                ' valore massimo
                qlm = Math.Min(qlm, 150.0#)
                Return qlm
            Case Else
                ' Any other enum value, including integers loaded from XML with no name here,
                ' gives limit 0.
                Return 0.0#
        End Select
    End Function

    ''' <summary>
    ''' Maps subgroup plus OCR to a type. Returns False, and sets ts to DaClassificazione, for
    ''' anything with no mapping.
    ''' </summary>
    Private Shared Function TipologiaTerrenoDaClassificazione(ByVal sg As GeoClasseTerreno.SUSottoGruppo, ByVal ocr As Double, ByRef ts As TipologiaTerreno) As Boolean
        Select Case sg
            Case GeoClasseTerreno.SUSottoGruppo.GW, GeoClasseTerreno.SUSottoGruppo.GP, GeoClasseTerreno.SUSottoGruppo.GM, _
                 GeoClasseTerreno.SUSottoGruppo.GC ' come dal sottogruppo
                ts = TipologiaTerreno.GhiaieESabbieOCR610
                Return True
            Case GeoClasseTerreno.SUSottoGruppo.SW, GeoClasseTerreno.SUSottoGruppo.SP   ' come dal sottogruppo
                ts = TipologiaTerreno.SabbiaEGhiaiaOSabbieOCR24
                Return True
            Case GeoClasseTerreno.SUSottoGruppo.SM, GeoClasseTerreno.SUSottoGruppo.SC
                ' a seconda dell'OCR
                If ocr >= 6 AndAlso ocr <= 10 Then
                    ts = TipologiaTerreno.GhiaieESabbieOCR610
                    Return True
                ElseIf ocr >= 2 AndAlso ocr <= 4 Then
                    ts = TipologiaTerreno.SabbiaEGhiaiaOSabbieOCR24
                    Return True
                ElseIf ocr >= 1 AndAlso ocr <= 1 Then
                    ts = TipologiaTerreno.SabbiaFineOGrossaOCR1
                    Return True
                End If
            Case GeoClasseTerreno.SUSottoGruppo.OL, GeoClasseTerreno.SUSottoGruppo.ML, GeoClasseTerreno.SUSottoGruppo.CL, _
                 GeoClasseTerreno.SUSottoGruppo.OH, GeoClasseTerreno.SUSottoGruppo.MH, GeoClasseTerreno.SUSottoGruppo.CH
                ts = TipologiaTerreno.CoefficientePaloTerreno
                Return True
        End Select
        ts = TipologiaTerreno.DaClassificazione
        Return False
    End Function

    ' ---------------------------------------------------------
    ' proprieta'
    ' ---------------------------------------------------------
    Private m_ts As TipologiaTerreno
    ''' <summary>
    ''' Number of pile diameters over which the scale effect is sought. The distance is the
    ''' diameter times this value.
    ''' </summary>
    Private m_nd As Double
    ''' <summary>
    ''' Used only by the CoefficientePaloTerreno type, for group L/H with non-driven execution.
    ''' </summary>
    Private m_cpt_ca As Double      ' valore di ca da prendere se si tratta di annullare effetti di scala e applicare 150 kPa
    ''' <summary>
    ''' Used only by CoefficientePaloTerreno, for group L/H with Infisso or Avvitato.
    ''' </summary>
    Private m_cpt_cs As Double      ' idem cs
    ''' <summary>
    ''' Used only by CoefficientePaloTerreno, for group G/S with non-driven execution.
    ''' </summary>
    Private m_cpt_na As Double      ' valore di ca da prendere se si tratta di NON annullare effetti di scala e massimizzare 150 kPa {0.15}
    ''' <summary>
    ''' Used only by CoefficientePaloTerreno, for group G/S with Infisso or Avvitato.
    ''' </summary>
    Private m_cpt_ns As Double      ' idem cs {0.5}
    ' ---------------------------------------------------------
    ' costruttori
    ' ---------------------------------------------------------
    Public Sub New()
        ' Defaults to resolving the type from classification and to 10 diameters.
        Me.New(TipologiaTerreno.DaClassificazione, 10.0#)
    End Sub
    ''' <summary>crea il metodo indicando la tipologia di terreno e il numero di diametro per l'effetto scala </summary>
    Public Sub New(ByVal ts As TipologiaTerreno, ByVal nd As Double)
        m_ts = ts
        m_nd = nd
        ' The same four defaults are set in Imposta and ConvertiDaXml. Keep all three in step.
        m_cpt_ca = 0.4
        m_cpt_cs = 0.55
        m_cpt_na = 0.15
        m_cpt_ns = 0.5
    End Sub
    ''' <summary>copia il metodo </summary>
    Public Sub New(ByVal m As GeoPaloMetQbProvaCPT)
        ' The base class copies its own state. Only this class's fields are copied below.
        MyBase.New(CType(m, GeoPaloMetQb))
        m_ts = m.m_ts
        m_nd = m.m_nd
        m_cpt_ca = m.m_cpt_ca
        m_cpt_cs = m.m_cpt_cs
        m_cpt_na = m.m_cpt_na
        m_cpt_ns = m.m_cpt_ns
    End Sub

    Public Property TipoTerreno() As TipologiaTerreno
        Get
            Return m_ts
        End Get
        Set(ByVal value As TipologiaTerreno)
            m_ts = value
        End Set
    End Property
    Public Property NumeroDiametri() As Double
        Get
            Return m_nd
        End Get
        Set(ByVal value As Double)
            m_nd = value
        End Set
    End Property
    ''' <summary>
    ''' These setters do not validate. Negative values are reported only by Controlla.
    ''' </summary>
    Public Property CptPatCoe() As Double
        Get
            Return m_cpt_ca
        End Get
        Set(ByVal value As Double)
            m_cpt_ca = value
        End Set
    End Property
    Public Property CptPstCoe() As Double
        Get
            Return m_cpt_cs
        End Get
        Set(ByVal value As Double)
            m_cpt_cs = value
        End Set
    End Property
    Public Property CptPatNon() As Double
        Get
            Return m_cpt_na
        End Get
        Set(ByVal value As Double)
            m_cpt_na = value
        End Set
    End Property
    Public Property CptPstNon() As Double
        Get
            Return m_cpt_ns
        End Get
        Set(ByVal value As Double)
            m_cpt_ns = value
        End Set
    End Property

    ''' <summary> calcola la portata di base 
    ''' dp: dati del palo
    ''' ida: indice degli elementi di portata
    ''' (fsic: fattori di sicurezza)
    ''' (orel: opzioni relazione)
    ''' eer: ascoltatore per errori
    ''' restituisce True se tutto OK</summary>
    Protected Overrides Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim i As Integer
        ' azzera i valori
        For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            ' Results are zeroed first, so every early return, failed or not, leaves zeros
            ' rather than stale values.
            dp.Portate.QbDati(ida)(i) = 0.0#
        Next
        ' controlla i dati necessari
        If Not ControllaDatiPerQb(dp, ida, 4, orel, eer) Then
            ' With the check failed, the results stay at zero and False is returned.
            Return False
        End If
        ' reset dei parametri se necessario
        If Not dp.QcMedLiqOk(dp.PaQcZInfQb0, dp.PaQcZInfQb1) Then
            ' terreno soggetto a liquefazione
            If Not orel Is Nothing Then
                Dim prq As New RelEParagrafo(orel.Relazione)
                ' inserisce
                prq.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            ' Liquefiable soil is a valid result: True with all capacities zero.
            Return True
        End If
        ' indice alla caratteristiche fisiche dell stato analizzato
        Dim fs1 As GeoTerreno = dp.QcStrato(dp.PaQc1)
        ' prende la quota sotto cui tagliare il palo
        Dim zb1 As Double = dp.PaZ1
        ' effetto relativo alla tipologia del terreno
        Dim l1 As Boolean = True
        'distanza per effetto scala
        Dim dz As Double = dp.QcDiamPaloQb * m_nd
        ' determina i coefficienti da applicare alle singole prove
        Dim qcr(), cr() As Double
        ' inizializza l'array delle resistenze ridotte e degli eloementi di portata
        ReDim qcr(dp.Portate.QbDati(ida).CuNumero - 1), cr(dp.Portate.QbDati(ida).CuNumero - 1)
        ' valori della resistenza limite
        Dim rlm() As Double
        ReDim rlm(dp.Portate.QbDati(ida).CuNumero - 1)
        ' ciclo per ogni prova
        For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            ' determina il coefficiente (e la resistenza ridotta) da applicare alla resistenza
            If Not CalcolaCr(dp, dp.PaQc1, i, dz, qcr(i), cr(i)) Then
                ' l1 is never reset inside the loop. Once one test fails, that test and every
                ' later one store 0, and the report switches to the failure sentence.
                l1 = False
            End If
            ' valore della resistenza limite
            rlm(i) = CalcolaQlMax(qcr(i) * cr(i), dp.Palo.Tipo, fs1.ClasseTerreno.Sottogruppo, fs1.OCR, m_cpt_ca, m_cpt_cs, m_cpt_na, m_cpt_ns, m_ts)
            Dim qbmax As Double = 0.0#   ' valore della portata di punta nella prova considerata
            ' Example: qcr = 200, cr = 0.8 gives 160. For OCR 1 the limit is 150 and 150 is
            ' stored. For OCR 2-4 the limit is 150 * 160 / 220 = 109.1, which is stored.
            If l1 Then
                ' calcola portata di punta nella prova
                qbmax = Math.Min(qcr(i) * cr(i), rlm(i))
            End If
            ' assegna il valore ridotto
            dp.Portate.QbDati(ida)(i) = qbmax
        Next i
        ' relazione di calcolo
        If Not orel Is Nothing Then
            ' paragrafo di relazione
            Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim p1 As New RelEParagrafo(orel.Relazione)
            ' inserisce i dati relativi alla determinazione del coefficiente utilizzato
            If l1 Then
                ' The report gives qcr before reduction and cr separately. The stored product
                ' appears only in the closing sentence.
                p1.Inserisci("La base del palo si trova alla quota z")
                p1.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
                p1.Inserisci(" = ")
                p1.Inserisci(zb1, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opt)
                ' A single test prints the value with its unit. Several tests print bare
                ' numbers and the unit symbol once at the end.
                If dp.Portate.QbDati(ida).CuNumero = 1 Then
                    p1.Inserisci(", dove si riscontra una resistenza alla punta q")
                    p1.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                    p1.Inserisci(" = ")
                    p1.Inserisci(qcr(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt)
                Else
                    p1.Inserisci(", dove si riscontrano i seguenti valori di resistenza alla punta q")
                    p1.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                    p1.Inserisci(String.Format(" ({0} prove): ", dp.Portate.QbDati(ida).CuNumero))
                    For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                        If i > 0 Then p1.Inserisci(", ")
                        p1.Inserisci(qcr(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniNumero)
                    Next
                    p1.Inserisci(" ")
                    p1.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniSimbolo)
                End If
                p1.Inserisci(". Dato il diametro di base del palo Db = ")
                p1.Inserisci(dp.QcDiamPaloQb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opt)
                p1.Inserisci(", si considera che l'effetto scala possa avvertirsi ad una distanza di ")
                p1.Inserisci(dz, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opt)
                p1.Inserisci(" dalla sua base. ")
                If dp.Portate.QbDati(ida).CuNumero = 1 Then
                    ' Exact comparison: any reduction, however small, is reported as
                    ' heterogeneity.
                    If cr(0) <> 1.0# Then
                        p1.Inserisci("In questa zona i valori di resistenza alla punta sono eterogenei, quindi si applica")
                        p1.Inserisci(String.Format(" un coefficiente correttivo di {0:N3}. ", cr(0)))
                    Else
                        p1.Inserisci("I valori di resistenza alla punta sono omogenei per una distanza sufficiente dalla base del palo, ")
                        p1.Inserisci("perciò si trascura tale effetto. ")
                    End If
                Else
                    p1.Inserisci("Secondo il grado di eterogeneità della resistenza alla punta, si applicano i seguenti coefficienti: ")
                    For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                        If i > 0 Then p1.Inserisci(", ")
                        p1.Inserisci(String.Format("{0:N3}", cr(i)))
                    Next
                    p1.Inserisci(". ")
                End If
                p1.Inserisci("Data la tipologia di terreno ")
                Select Case m_ts
                    Case TipologiaTerreno.DaClassificazione
                        p1.Inserisci(String.Concat(" (", GeoClasseTerreno.DescrizioneSottoGruppo(fs1.ClasseTerreno.Sottogruppo, True), ") "))
                    Case TipologiaTerreno.SabbiaFineOGrossaOCR1
                        p1.Inserisci(" (sabbia fine e grossa con OCR = 1), ")
                    Case TipologiaTerreno.SabbiaEGhiaiaOSabbieOCR24
                        p1.Inserisci(" (sabbia e ghiaia o sabbie con OCR da 2 a 4), ")
                    Case TipologiaTerreno.GhiaieESabbieOCR610
                        p1.Inserisci(" (ghiaie o sabbie con OCR da 6 a 10), ")
                    Case TipologiaTerreno.CoefficientePaloTerreno
                        p1.Inserisci(String.Concat(" (", GeoClasseTerreno.DescrizioneGruppo(fs1.ClasseTerreno.Gruppo, True), ") "))
                    Case Else
                        p1.Inserisci(", ")
                End Select
                If dp.Portate.QbDati(ida).CuNumero = 1 Then
                    ' Tells whether the soil limit, and not the scale effect, governed the
                    ' stored value.
                    If qcr(0) * cr(0) > rlm(0) Then
                        p1.Inserisci("si considera che la capacità portante non possa essere maggiore di ")
                        p1.Inserisci(rlm(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt)
                        p1.Inserisci(". ")
                    Else
                        p1.Inserisci("non occorre correggere il valore stimato. ")
                    End If
                Else
                    p1.Inserisci("si considerano i seguenti valori massimi di capacità portante: ")
                    For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                        If i > 0 Then p1.Inserisci(", ")
                        p1.Inserisci(rlm(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniNumero)
                    Next
                    p1.Inserisci(" ")
                    p1.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniSimbolo)
                    p1.Inserisci(". ")
                End If
            Else
                ' Shown only when CalcolaCr failed. No coefficients or limits are reported
                ' then.
                p1.Inserisci("Non è possibile calcolare il coefficiente di riduzione della restistenza alla punta, per la quota di base del palo (")
                p1.Inserisci(zb1, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opt)
                p1.Inserisci("). ")
            End If
            If dp.Portate.QbDati(ida).CuNumero = 1 Then
                ' Reports the stored values, after the limit was applied.
                p1.Inserisci("Il valore della capacità portante calcolato è pari a ")
                p1.Inserisci(dp.Portate.QbDati(ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt)
            Else
                p1.Inserisci("I valori di capacità portante calcolati sono: ")
                For i = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    If i > 0 Then p1.Inserisci(", ")
                    p1.Inserisci(dp.Portate.QbDati(ida)(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniNumero)
                Next
                p1.Inserisci(" ")
                p1.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniSimbolo)
            End If
            p1.Inserisci(".")
        End If
        Return True
    End Function

    ''' <summary> esegue il calcolo della portata di base (con valori già calcolati, coefficienti dip.da zb1, zb0 etc... </summary>
    Public Overrides Function CalcolaQb(ByVal dp As GeoDatiPalo, ByVal fsic As GeoPalo.OpzCalcolo, _
                                        ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' esegue il calcolo, quota di definizione: z.p.c.
        Dim ida As Integer = Me.CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.ProvaCPT, 4, fsic, orel, eer)
        ' A negative index means the first base area failed. Areas 2 and 3 reuse the same
        ' index, so the first must run before them.
        If ida < 0 Then Return False
        ' calcola per AreaBase2 se definita
        If Not Me.CalcolaQbConAreaBase2(dp, ida, fsic, orel, eer) Then Return False
        ' calcola per AreaBase3 se definita
        Return Me.CalcolaQbConAreaBase3(dp, ida, fsic, orel, eer)
    End Function

    ''' <summary> calcola la portata all'allargamento 
    ''' dp: dati del palo
    ''' ida: indice degli elementi di portata
    ''' isac: indice dell'allargamento anulare
    ''' (fsic: fattori di sicurezza)
    ''' (orel: opzioni relazione)
    ''' eer: ascoltatore per errori
    ''' restituisce True se tutto OK</summary>
    Protected Overrides Function CalcolaPlaac(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaac As Integer, _
                                              ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, _
                                              ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' Same procedure as CalcolaPl, applied to an annular enlargement and using its
        ' equivalent diameter for the scale distance.
        Dim i As Integer
        ' azzera i valori
        For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            ' Zeroed first, so every early return leaves zeros.
            dp.Portate.QaacDati(iaac, ida)(i) = 0.0#
        Next
        ' controlla i dati necessari
        If Not ControllaDatiPerQaac(dp, ida, iaac, 4, orel, eer) Then
            Return False
        End If
        ' reset dei parametri se necessario
        If Not dp.QaacEf(iaac) Then
            ' terreno soggetto a bulbi interferenti con quello sopra
            If Not orel Is Nothing Then
                Dim prq As New RelEParagrafo(orel.Relazione)
                ' inserisce
                prq.Inserisci("Il bulbo interferisce con uno inferiore, si assume pertanto resistenza nulla.")
            End If
            ' Interference is checked before liquefaction. Either one gives True with zero
            ' capacity.
            Return True
        End If
        ' reset dei parametri se necessario
        If Not dp.QcMedLiqOk(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac)) Then
            ' terreno soggetto a liquefazione
            If Not orel Is Nothing Then
                Dim prq As New RelEParagrafo(orel.Relazione)
                ' inserisce
                prq.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            ' Liquefiable soil gives True with zero capacity, as for the base.
            Return True
        End If
        ' indice alla caratteristiche fisiche dell stato analizzato
        Dim fs1 As GeoTerreno = dp.QcStrato(dp.QaacQc(iaac))
        ' prende la quota sotto cui tagliare il palo
        Dim zca As Double = dp.QaacZ(iaac)
        ' effetto relativo alla tipologia del terreno
        Dim l1 As Boolean = True
        ' diametro equiv. per effetto scala
        Dim dz As Double = dp.QaacDe(iaac) * m_nd
        ' determina i coefficienti da applicare alle singole prove
        Dim qcr(), cr() As Double
        ' inizializza l'array delle resistenze ridotte
        ReDim qcr(dp.Portate.QaacDati(iaac, ida).CuNumero - 1), cr(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
        ' valori della resistenza limite
        Dim rlm() As Double
        ReDim rlm(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
        ' ciclo per ogni prova
        For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            ' determina il coefficiente (e la resistenza ridotta) da applicare alla resistenza
            If Not CalcolaCr(dp, dp.QaacQc(iaac), i, dz, qcr(i), cr(i)) Then
                ' Not reset inside the loop, as in CalcolaPl.
                l1 = False
            End If
            ' valore della resistenza limite
            rlm(i) = CalcolaQlMax(qcr(i) * cr(i), dp.Palo.Tipo, fs1.ClasseTerreno.Sottogruppo, fs1.OCR, m_cpt_ca, m_cpt_cs, m_cpt_na, m_cpt_ns, m_ts)
            Dim qbac As Double = 0.0#
            If l1 Then
                ' The stored value is the reduced reading capped by the soil limit.
                qbac = Math.Min(qcr(i) * cr(i), rlm(i))
            End If
            ' assegna il valore ridotto
            dp.Portate.QaacDati(iaac, ida)(i) = qbac
        Next
        ' relazione di calcolo
        If Not orel Is Nothing Then
            ' paragrafo di relazione
            Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim p1 As New RelEParagrafo(orel.Relazione)
            ' inserisce i dati relativi alla determinazione del coefficiente utilizzato
            If l1 Then
                ' The report lists the readings before reduction, with the coefficients given
                ' separately.
                p1.Inserisci("L'allargamento anulare si trova alla quota z")
                p1.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
                p1.Inserisci(" = ")
                p1.Inserisci(zca, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opt)
                If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
                    p1.Inserisci(", dove si riscontra una resistenza alla punta q")
                    p1.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                    p1.Inserisci(" = ")
                    p1.Inserisci(qcr(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt)
                Else
                    p1.Inserisci(", dove si riscontrano i seguenti valori di resistenza alla punta q")
                    p1.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                    p1.Inserisci(String.Format(" ({0} prove): ", dp.Portate.QaacDati(iaac, ida).CuNumero))
                    For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                        If i > 0 Then p1.Inserisci(", ")
                        p1.Inserisci(qcr(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniNumero)
                    Next
                    p1.Inserisci(" ")
                    p1.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniSimbolo)
                End If
                p1.Inserisci(". Dato il diametro dell'allargamento anulare Db = ")
                p1.Inserisci(dp.QaacDe(iaac), UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opt)
                p1.Inserisci(", si considera che l'effetto scala possa avvertirsi ad una distanza di ")
                p1.Inserisci(dz, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opt)
                p1.Inserisci(" dall'allargamento anulare. ")
                If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
                    If cr(0) <> 1.0# Then
                        p1.Inserisci("In questa zona i valori di resistenza alla punta sono eterogenei, quindi si applica")
                        p1.Inserisci(String.Format(" un coefficiente correttivo di {0:N3}. ", cr(0)))
                    Else
                        p1.Inserisci("I valori di resistenza alla punta sono omogenei per una distanza sufficiente dall'allargamento anulare, ")
                        p1.Inserisci("perciò si trascura tale effetto. ")
                    End If
                Else
                    p1.Inserisci("Secondo il grado di eterogeneità della resistenza alla punta, si applicano i seguenti coefficienti: ")
                    For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                        If i > 0 Then p1.Inserisci(", ")
                        p1.Inserisci(String.Format("{0:N3}", cr(i)))
                    Next
                    p1.Inserisci(". ")
                End If
                p1.Inserisci("Data la tipologia di terreno ")
                Select Case m_ts
                    Case TipologiaTerreno.DaClassificazione
                        p1.Inserisci(String.Concat(" (", GeoClasseTerreno.DescrizioneSottoGruppo(fs1.ClasseTerreno.Sottogruppo, True), ") "))
                    Case TipologiaTerreno.SabbiaFineOGrossaOCR1
                        p1.Inserisci(" (sabbia fine e grossa con OCR = 1), ")
                    Case TipologiaTerreno.SabbiaEGhiaiaOSabbieOCR24
                        p1.Inserisci(" (sabbia e ghiaia o sabbie con OCR da 2 a 4), ")
                    Case TipologiaTerreno.GhiaieESabbieOCR610
                        p1.Inserisci(" (ghiaie o sabbie con OCR da 6 a 10), ")
                    Case TipologiaTerreno.CoefficientePaloTerreno
                        p1.Inserisci(String.Concat(" (", GeoClasseTerreno.DescrizioneGruppo(fs1.ClasseTerreno.Gruppo, True), ") "))
                    Case Else
                        p1.Inserisci(", ")
                End Select
                If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
                    If qcr(0) * cr(0) > rlm(0) Then
                        p1.Inserisci("si considera che la capacità portante non possa essere maggiore di ")
                        p1.Inserisci(rlm(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt)
                        p1.Inserisci(". ")
                    Else
                        p1.Inserisci("non occorre correggere il valore stimato. ")
                    End If
                Else
                    p1.Inserisci("si considerano i seguenti valori massimi di capacità portante: ")
                    For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                        If i > 0 Then p1.Inserisci(", ")
                        p1.Inserisci(rlm(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniNumero)
                    Next
                    p1.Inserisci(" ")
                    p1.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniSimbolo)
                    p1.Inserisci(". ")
                End If
            Else
                p1.Inserisci("Non è possibile calcolare il coefficiente di riduzione della restistenza alla punta, per la quota ddell'allargamento anulare (")
                p1.Inserisci(zca, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opt)
                p1.Inserisci("). ")
            End If
            If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
                p1.Inserisci("Il valore della capacità portante calcolato è pari a ")
                p1.Inserisci(dp.Portate.QaacDati(iaac, ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt)
            Else
                p1.Inserisci("I valori di capacità portante calcolati sono: ")
                For i = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    If i > 0 Then p1.Inserisci(", ")
                    p1.Inserisci(dp.Portate.QaacDati(iaac, ida)(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniNumero)
                Next
                p1.Inserisci(" ")
                p1.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, opt.OpzioniSimbolo)
            End If
            p1.Inserisci(".")
        End If
        Return True
    End Function

    ''' <summary> esegue il calcolo della portata all'allargamento anulare </summary>
    Public Overrides Function CalcolaQaac(ByVal dp As GeoDatiPalo, ByVal iaac As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
                                          ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' esegue il calcolo, quota di definizione: z.p.c.
        Dim ida As Integer = Me.CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.ProvaCPT, 4, fsic, orel, eer)
        ' A negative index means the first base area failed. Areas 2 and 3 reuse it.
        If ida < 0 Then Return False
        ' calcola per AreaBase2 se definita
        If Not Me.CalcolaQaacConAreaBase2(dp, iaac, ida, fsic, orel, eer) Then Return False
        ' calcola per AreaBase3 se definita
        Return Me.CalcolaQaacConAreaBase3(dp, iaac, ida, fsic, orel, eer)
    End Function

    ''' <summary>verifica se il si può applicare questo metodo al caso in esame </summary>
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
        ' inserisce il nome del calcolo
        GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)
        ' verifica se sono definiti i dati necessari per il calcolo del metodo selezionato (in questo caso prove Cpt)
        Dim ccs As GeoTerreno = dp.StTerreno(ist) ' caratteristiche terreno
        ' A layer with no soil data is reported as an error, not as mere unsuitability.
        If ccs Is Nothing Then
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        ' Only loose soils pass. Rock and other types stop here.
        If ccs.Tipo <> Geo.TipoTerreno.Terreno Then
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        ' vede se è applicabile
        Dim res As Geo.MCalIndicazione = Indicato(dp.Palo.Tipo, ccs.ClasseTerreno, ccs.OCR, m_ts)
        ' inserisce il testo
        GeoPalo.AggiungiTestoRelIdoneita(res, rl)
        ' tutto OK
        If cdd AndAlso dp.ProvaCPTNumero <= 0 Then
            ' With cdd set, missing CPT tests override the verdict. The suitability text has
            ' already been written above, so the report shows both.
            GeoPalo.AggiungiTestoRelErrore("Non sono definite prove CPT.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        ' restituisce l'esito
        Return res
    End Function

    ''' <summary>imposta il metodo per avere un risultato ottimale sulla base dei dati del palo e del terreno
    ''' dp: dati del palo
    ''' st: strato di applicazione
    ''' liv: livelo qualitativo della stima richiesta</summary>
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
        ' la tipologia dipende dalla classificazione del terreno
        m_ts = TipologiaTerreno.DaClassificazione
        ' dp, ist and liv are not used: the same defaults are restored whatever the data.
        m_nd = 10.0#
        ' coefficienti di default
        m_cpt_ca = 0.4
        m_cpt_cs = 0.55
        m_cpt_na = 0.15
        m_cpt_ns = 0.5
    End Sub

    ''' <summary>nome del metodo: ns=True per evitare Metodo</summary>
    Public Overrides Function Nome(ByVal ns As Boolean) As String
        ' ns = True returns the bare name. Otherwise the name is wrapped as a sentence.
        If ns Then Return Nome()
        Return String.Format("Metodo ""{0}"".", Nome())
    End Function
    ''' <summary>descrizione del metodo (senza nome)</summary>
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        ' ino = True prefixes the name to the description.
        If ino Then Return "Metodo " & Nome() & ". " & Descrizione()
        Return Descrizione()
    End Function

    ''' <summary> controlla che il metodo sia definito correttamente: resituisce il numero di errori trovati </summary>
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
        ' numero di errori
        Dim min As Integer = aee.NumeroErrori
        ' controlla
        If m_nd < 0 Then
            ' Zero is accepted and turns the scale effect off, since dz > 0 is required.
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "Numero di diametri per effetto scala non valido", Nothing, aee)
        End If
        ' Only negative values are errors. Zero coefficients give a zero limit for that case.
        If m_cpt_ca < 0.0# Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "Coefficiente per argille e limi, palo ad asportazione di terreno, non valido", Nothing, aee)
        End If
        If m_cpt_cs < 0.0# Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "Coefficiente per argille e limi, palo a spostamento di terreno, non valido", Nothing, aee)
        End If
        If m_cpt_na < 0.0# Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "Coefficiente per sabbie e ghiaie, palo ad asportazione di terreno, non valido", Nothing, aee)
        End If
        If m_cpt_ns < 0.0# Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "Coefficiente per sabbie e ghiaie, palo a spostamento di terreno, non valido", Nothing, aee)
        End If
        ' restituisce il numero di errori aggiuntivi trovati
        Return aee.NumeroErrori - min
    End Function

    ''' <summary> restituisce un nuovo oggetto clone di questo </summary>
    Public Overrides Function Clone() As GeoPaloMetQb
        ' Goes through the copy constructor, so base state is copied too.
        Return New GeoPaloMetQbProvaCPT(Me)
    End Function

    ''' <summary> uguaglianza fra oggetti </summary>
    Public Overrides Overloads Function Equals(ByVal obj As Object) As Boolean
        ' The base comparison runs first.
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf (obj) Is GeoPaloMetQbProvaCPT Then Return False
        ' controlli aggiuntivi
        Dim v As GeoPaloMetQbProvaCPT = CType(obj, GeoPaloMetQbProvaCPT)
        ' Doubles are compared exactly, so values that differ only by rounding are unequal.
        If m_ts <> v.m_ts Then Return False
        If m_nd <> v.m_nd Then Return False
        If m_cpt_ca <> v.m_cpt_ca Then Return False
        If m_cpt_cs <> v.m_cpt_cs Then Return False
        If m_cpt_na <> v.m_cpt_na Then Return False
        If m_cpt_ns <> v.m_cpt_ns Then Return False
        Return True
    End Function
    ''' <summary>uguaglianza</summary>
    Public Overloads Shared Operator =(ByVal a As GeoPaloMetQbProvaCPT, ByVal b As GeoPaloMetQbProvaCPT) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If CObj(a) Is Nothing Then Return CObj(b) Is Nothing
        Return a.Equals(b)
    End Operator
    ''' <summary>diverso</summary>
    Public Overloads Shared Operator <>(ByVal a As GeoPaloMetQbProvaCPT, ByVal b As GeoPaloMetQbProvaCPT) As Boolean
        Return Not a = b
    End Operator

    ' ---------------------------------------------------------
    ' XML
    ' ---------------------------------------------------------
    ''' <summary> serializzazione XML </summary>
    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
        ' start of element
        wrt.WriteStartElement(GeoPaloMetQbProvaCPT.NomeElementoXml(Nothing), ns_uri)
        ' Must be the first attribute: ConvertiDaXml rejects an element whose first attribute
        ' is not "versione". Base data follows as child content after these attributes.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' dati locali
        wrt.WriteAttributeString("ts", ns_uri, XmlConvert.ToString(CInt(m_ts)))
        ' XmlConvert uses an invariant format, so files read back the same whatever the system
        ' locale.
        wrt.WriteAttributeString("nd", ns_uri, XmlConvert.ToString(m_nd))
        wrt.WriteAttributeString("cpt_ca", ns_uri, XmlConvert.ToString(m_cpt_ca))
        wrt.WriteAttributeString("cpt_cs", ns_uri, XmlConvert.ToString(m_cpt_cs))
        wrt.WriteAttributeString("cpt_na", ns_uri, XmlConvert.ToString(m_cpt_na))
        wrt.WriteAttributeString("cpt_ns", ns_uri, XmlConvert.ToString(m_cpt_ns))
        ' esporta la classe base
        MyBase.ConvertiInXml(wrt, ns_uri)
        ' end of element
        wrt.WriteEndElement()
    End Sub
    ''' <summary> de-serializzazione XML </summary>
    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
        ' legge i dati dell'elemento corrente, genera eccezione in caso il tipo d'elemento non sia questo
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> GeoPaloMetQbProvaCPT.NomeElementoXml(Nothing) Then
            ' The reader must be positioned on this element's start tag.
            Throw New ErrXmlConvNomeElementoException(GeoPaloMetQbProvaCPT.NomeElementoXml(Nothing), rdr.LocalName)
        End If
        ' legge gli attributi, verifica la versione
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then _
            Throw New ErrXmlConvAttributoMancanteException(GeoPaloMetQbProvaCPT.NomeElementoXml(Nothing), "versione")
        ' Only version "1.0" is accepted.
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException(GeoPaloMetQbProvaCPT.NomeElementoXml(Nothing), rdr.Value)
        End If
        ' imposta i valori di default
        m_cpt_ca = 0.4
        m_cpt_cs = 0.55
        m_cpt_na = 0.15
        m_cpt_ns = 0.5
        ' legge i dati dagli attributi dell'elemento
        Do While rdr.MoveToNextAttribute
            ' Attributes match by local name only, and unknown ones are ignored. Missing
            ' coefficients keep the defaults set above, while missing ts or nd keep the
            ' object's current values.
            Select Case rdr.LocalName
                Case "ts"
                    ' The integer is not range-checked. An unknown value is kept and later
                    ' gives a zero limit.
                    m_ts = CType(XmlConvert.ToInt32(rdr.Value), TipologiaTerreno)
                Case "nd"
                    m_nd = XmlConvert.ToDouble(rdr.Value)
                Case "cpt_ca"
                    m_cpt_ca = XmlConvert.ToDouble(rdr.Value)
                Case "cpt_cs"
                    m_cpt_cs = XmlConvert.ToDouble(rdr.Value)
                Case "cpt_na"
                    m_cpt_na = XmlConvert.ToDouble(rdr.Value)
                Case "cpt_ns"
                    m_cpt_ns = XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop
        ' torna all'elemento
        rdr.MoveToElement()
        ' Depth of this element, used to tell its children from what follows it.
        Dim dp As Integer = rdr.Depth
        ' legge il primo figlio
        rdr.Read()
        ' esce subito se elemento vuoto
        If rdr.Depth <= dp Then Exit Sub
        ' Non-element nodes such as whitespace are skipped.
        Do
            ' esamina solo gli elementi
            If rdr.NodeType = XmlNodeType.Element Then
                ' legge i dati della base
                MyBase.ConvertiDaXml(rdr, ns_uri)
                ' Only the first child element goes to the base class. The method then returns
                ' without examining later children.
                XmlConv.XmlEsciDaElemento(rdr, dp)
                Exit Sub
            End If
            ' passa al nodo successivo
            rdr.Read()
        Loop While rdr.Depth > dp
    End Sub
    ''' <summary> nome dell'elemento XML che lo rappresenta </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' With no prefix the bare element name is returned, and the reader compares against
        ' this bare form.
        If String.IsNullOrEmpty(ns_prefix) Then Return "GeoPaloMetQbProvaCPT"
        Return ns_prefix & ":" & "GeoPaloMetQbProvaCPT"
    End Function

End Class
