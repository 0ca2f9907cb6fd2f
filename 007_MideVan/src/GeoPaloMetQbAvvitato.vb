' Computes the base bearing resistance of screwed piles, at the pile base and at each annular
' enlargement, and writes matching explanatory text into a report when report options are given.
' Each calculation first settles the soil formula. It uses either the stored choice or, for
' DaClassificazione, the class of the layer at that elevation: fine-grained or highly organic
' loose soil gets su·Nc + σv, and every other layer gets the CPT tip resistance qc capped at a
' limit. CalcolaQb and CalcolaQaac run the base-class area steps 1, 2 and 3 in that order, while
' CalcolaPl and CalcolaPlaac fill the per-value resistance entries in dp.Portate at index ida. The
' cap, the Nc factor and the formula choice are the only state, and they carry through copying,
' equality, validation and XML.
Imports System.Xml

''' <summary>
''' Sealed base-resistance method for screwed piles with three settings: the formula choice, the cap
''' used by the CPT formula, and the Nc factor used by the su formula.
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoPaloMetQbAvvitato
    Inherits GeoPaloMetQb
    ''' <summary>
    ''' DaClassificazione is never replaced in the stored setting; each calculation resolves it into
    ''' one of the two soil formulas for the layer it is working on.
    ''' </summary>
    <Serializable()> _
    Public Enum MetodoQb
        DaClassificazione
        TerrenoNonCoesivo
        TerrenoCoesivo
    End Enum
    ''' <summary>
    ''' Bare method name; Nome(ns) and the error and report messages built through Nome(True) all
    ''' rest on it.
    ''' </summary>
    Public Overloads Shared Function Nome() As String
        Return "Avvitato"
    End Function
    ''' <summary>
    ''' Plain-text form of the description written to reports; Descrizione(ino) returns it with or
    ''' without the "Metodo" prefix.
    ''' </summary>
    Public Overloads Shared Function Descrizione() As String
        Return "La capacità portante di base può essere valutata in modo differente a seconda della presenza di terreni coesivi o non coesivi in corrispondenza della testa del palo. La geometria elicoidale dell'ala della vite unita al fusto, amplia la superficie di contatto col terreno, aumentando la capacità portante. Questo metodo e' applicabile a terreni coesivi e non coesivi, solo per pali infissi per avvitamento."
    End Function
    ''' <summary>
    ''' Builds the report description from styled fragments so that su, Nc and σv get their
    ''' subscripts and the Greek letter, then appends the two formula paragraphs through RelFormula.
    ''' </summary>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
        Dim prg As New RelEParagrafo(rl)
        prg.Inserisci("La capacità portante di base può essere valutata in modo differente a seconda della presenza di terreni coesivi o non coesivi in corrispondenza della testa del palo. La geometria elicoidale dell'ala della vite unita al fusto, amplia la superficie di contatto col terreno, aumentando la capacità portante. ")
        prg.Inserisci("Nei terreni sciolti, la portata di base è valutata tramite correlazione diretta con la resistenza all'avanzamento ")
        prg.Inserisci("della punta di una prova CPT (qc o Rp). ")
        prg.Inserisci("Per terreni coesivi, la portata di base è correlata alla resistenza al taglio non drenata s")
        prg.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
        prg.Inserisci(", ad un coefficiente di capacità portante N")
        prg.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        prg.Inserisci(" (normalmente assunto pari a 9) ed alla tensione verticale totale ")
        prg.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        prg.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
        prg.Inserisci(". Questo metodo e' applicabile a terreni non coesivi e coesivi, solo per pali infissi per avvitamento (s/D~8÷10%).")
        RelFormula(rl)
    End Sub
    ''' <summary>
    ''' Builds two formula paragraphs, q_lim = q_c for non-cohesive soil and q_lim = s_u N_c + σ_v0
    ''' for cohesive soil, and adds them to rl in that order. Each fragment is a new RelTesto
    ''' because subscript or Greek style is set per fragment through StileCrea and Stile.
    ''' </summary>
    Private Overloads Shared Sub RelFormula(ByVal rl As IRelInsElementi)
        Dim prg As New RelEParagrafo
        Dim tes As RelTesto
        tes = New RelTesto
        tes.Stringa = "q"
        prg.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = "lim"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        prg.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = " = "
        prg.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = "q"
        prg.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = "c"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        prg.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = " (terreno non coesivo)"
        prg.Inserisci(tes)
        ' The non-cohesive formula is added before the second paragraph is started, so it always
        ' appears first in the report.
        rl.Aggiungi(prg)
        prg = New RelEParagrafo
        tes = New RelTesto
        tes.Stringa = "q"
        prg.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = "lim"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        prg.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = " = s"
        prg.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = "u"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        prg.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = " N"
        prg.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = "c"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        prg.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = " + "
        prg.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = "s"
        tes.StileCrea()
        ' The letter s in Greek style is the σ of σ_v0; the following fragment carries the
        ' subscript.
        tes.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        prg.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = "v0"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        prg.Inserisci(tes)
        tes = New RelTesto
        tes.Stringa = " (terreno coesivo)"
        prg.Inserisci(tes)
        rl.Aggiungi(prg)
    End Sub
    ''' <summary>
    ''' Suitability from soil class and execution mode alone. Only coarse- or fine-grained soil with
    ''' a screwed pile gives Indicato; any other category, highly organic soil included, or any
    ''' other execution mode gives NonIndicato.
    ''' </summary>
    Public Overloads Shared Function Indicato( _
        ByVal ms As Geo.ModEsecPalo, _
        ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
        If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa OrElse _
            ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine Then
            If ms = Geo.ModEsecPalo.Avvitato Then
                Return Geo.MCalIndicazione.Indicato
            End If
        End If
        Return Geo.MCalIndicazione.NonIndicato
    End Function
    ''' <summary>
    ''' Rock is never suitable for this method, whatever the execution mode.
    ''' </summary>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
        Return Geo.MCalIndicazione.NonIndicato
    End Function
    ''' <summary>
    ''' Stored formula choice; calculations copy it into a local before resolving DaClassificazione,
    ''' so this field keeps its setting.
    ''' </summary>
    Private m_mqb As MetodoQb
    ''' <summary>
    ''' Cap on the non-cohesive base resistance: each qc value above it is cut down to it. Controlla
    ''' reports values of zero or less.
    ''' </summary>
    Private m_ncqcm As Double
    ''' <summary>
    ''' Nc factor multiplying su in the cohesive formula; the report prints it with three decimals.
    ''' Controlla reports values of zero or less.
    ''' </summary>
    Private m_conc0 As Double
    ''' <summary>
    ''' Defaults are the same ones Imposta restores: classification-driven choice, cap 150 and Nc 9.
    ''' </summary>
    Public Sub New()
        Me.New(MetodoQb.DaClassificazione, 150, 9)
    End Sub
    Public Sub New(ByVal mqb As MetodoQb, ByVal ncqcm As Double, ByVal conc0 As Double)
        MyBase.New()
        m_mqb = mqb
        m_ncqcm = ncqcm
        m_conc0 = conc0
    End Sub
    ''' <summary>
    ''' Copies base-class state first, then the three settings; Clone relies on this to produce an
    ''' equal, independent method object.
    ''' </summary>
    Public Sub New(ByVal m As GeoPaloMetQbAvvitato)
        MyBase.New(m)
        m_mqb = m.m_mqb
        m_ncqcm = m.m_ncqcm
        m_conc0 = m.m_conc0
    End Sub
    Public Property MetQb() As MetodoQb
        Get
            Return m_mqb
        End Get
        Set(ByVal value As MetodoQb)
            m_mqb = value
        End Set
    End Property
    ''' <summary>
    ''' The cap is compared directly with qc values in Math.Min, so it must be in the same stress
    ''' units as those values.
    ''' </summary>
    Public Property QcMaxNonCoe() As Double
        Get
            Return m_ncqcm
        End Get
        Set(ByVal value As Double)
            m_ncqcm = value
        End Set
    End Property
    ''' <summary>
    ''' Nc is a plain multiplier with no units; it scales su before σv is added.
    ''' </summary>
    Public Property NcCoe() As Double
        Get
            Return m_conc0
        End Get
        Set(ByVal value As Double)
            m_conc0 = value
        End Set
    End Property
    ''' <summary>
    ''' Fills each of the CuNumero entries of QbDati(ida) with min(qc, cap), where qc is the value
    ''' QcMedQcCpt returns for test i over the range PaQcZInfQb0 to PaQcZInfQb1. For example, with
    ''' qc = 180 and a cap of 150 the entry is 150, and with qc = 120 it is 120. It always returns
    ''' True, and it writes the explanation only when orel is given.
    ''' </summary>
    Private Function CalcolaPlNon( _
        ByVal dp As GeoDatiPalo, _
        ByVal ida As Integer, _
        ByVal fsic As GeoPalo.OpzCalcolo, _
        ByVal orel As GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' qc0 holds the base elevation PaZ1; it is only reported as z_b and takes no part in the
        ' formula.
        Dim qc0 As Double = dp.PaZ1
        Dim qcmp() As Double
        ' qcmp keeps the uncapped values so the report can show the measured qc next to the capped
        ' results.
        ReDim qcmp(dp.Portate.QbDati(ida).CuNumero - 1)
        For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            qcmp(i) = dp.QcMedQcCpt(dp.PaQcZInfQb0, dp.PaQcZInfQb1, i)
            Dim plm As Double = Math.Min(qcmp(i), m_ncqcm)
            dp.Portate.QbDati(ida)(i) = plm
        Next
        If Not orel Is Nothing Then
            Dim oton As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            ' Report numbers use significant-figure rounding for every length and stress written
            ' below.
            oton.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
            Dim prel As New RelEParagrafo(orel.Relazione)
            prel.Inserisci("La base del palo si trova alla quota z")
            prel.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
            prel.Inserisci(" = ")
            prel.Inserisci(qc0, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oton)
            ' A single value is written inline with its unit. Several values are written as bare
            ' numbers separated by commas, with the unit symbol added once after the list.
            If dp.Portate.QbDati(ida).CuNumero = 1 Then
                prel.Inserisci(", dove si riscontra una resistenza alla punta q")
                prel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                prel.Inserisci(" = ")
                prel.Inserisci(qcmp(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton)
            Else
                prel.Inserisci(", dove si riscontrano i seguenti valori di resistenza alla punta q")
                prel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                prel.Inserisci(String.Format(" ({0} prove): ", dp.Portate.QbDati(ida).CuNumero))
                For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    If i > 0 Then prel.Inserisci(", ")
                    prel.Inserisci(qcmp(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton.OpzioniNumero)
                Next
                prel.Inserisci(" ")
                prel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton.OpzioniSimbolo)
            End If
            prel.Inserisci(", ed ha un diametro D = ")
            prel.Inserisci(dp.QcDiamPaloQb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oton)
            ' The cap is always stated, even when no value reached it, so the reader can see why a
            ' result may be lower than its qc.
            prel.Inserisci(". Si considera comunque che la capacità portante non possa essere maggiore di ")
            prel.Inserisci(m_ncqcm, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton)
            prel.Inserisci(". ")
            If dp.Portate.QbDati(ida).CuNumero = 1 Then
                prel.Inserisci("Il valore della capacità portante calcolato è pari a ")
                prel.Inserisci(dp.Portate.QbDati(ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton)
            Else
                prel.Inserisci("I valori di capacità portante calcolati sono: ")
                For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    If i > 0 Then prel.Inserisci(", ")
                    prel.Inserisci(dp.Portate.QbDati(ida)(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton.OpzioniNumero)
                Next
                prel.Inserisci(" ")
                prel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton.OpzioniSimbolo)
            End If
            prel.Inserisci(".")
        End If
        Return True
    End Function
    ''' <summary>
    ''' Sets each entry of QbDati(ida) to su·Nc + σv. Here su is the value QcMedTerSu returns for
    ''' index i over the base range, and σv is the vertical stress at the base layer. For example,
    ''' su = 40 with Nc = 9 and σv = 200 gives 40·9 + 200 = 560, in the same stress units as su. It
    ''' always returns True.
    ''' </summary>
    Private Function CalcolaPlCoe( _
        ByVal dp As GeoDatiPalo, _
        ByVal ida As Integer, _
        ByVal fsic As GeoPalo.OpzCalcolo, _
        ByVal orel As GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim qc0 As Double = dp.PaZ1
        ' σv is taken once at layer PaQc1 and added unchanged to every entry; only su varies
        ' between entries.
        Dim sig0 As Double = dp.QcTensSigmav(dp.PaQc1)
        Dim qcms() As Double
        ReDim qcms(dp.Portate.QbDati(ida).CuNumero - 1)
        For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            qcms(i) = dp.QcMedTerSu(dp.PaQcZInfQb0, dp.PaQcZInfQb1, i)
            ' With soil safety factors on, SuCorretto turns su into a design value before it is
            ' multiplied, so Nc scales the corrected su; the report then marks su with subscript d
            ' instead of k.
            If fsic.UsaFsTerreno Then
                qcms(i) = fsic.FsTerreno.SuCorretto(qcms(i))
            End If
            Dim plc As Double = qcms(i) * m_conc0 + sig0
            dp.Portate.QbDati(ida)(i) = plc
        Next
        If Not orel Is Nothing Then
            Dim oton As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            oton.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
            Dim prel As New RelEParagrafo(orel.Relazione)
            prel.Inserisci("La base del palo si trova alla quota z")
            prel.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
            prel.Inserisci(" = ")
            prel.Inserisci(qc0, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oton)
            prel.Inserisci(", ed ha un diametro D = ")
            prel.Inserisci(dp.QcDiamPaloQb, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oton)
            prel.Inserisci(". ")
            prel.Inserisci("Il coefficiente di capacità portante N")
            prel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
            ' Nc is written with fixed three-decimal formatting, not the significant-figure
            ' rounding used for the measured quantities.
            prel.Inserisci(String.Format(" è {0:N3}. ", m_conc0))
            prel.Inserisci("s", RelStileTes.RelCarTipo.Greco)
            prel.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
            prel.Inserisci(" alla base vale ")
            prel.Inserisci(sig0, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton)
            prel.Inserisci(", ")
            If dp.Portate.QbDati(ida).CuNumero = 1 Then
                prel.Inserisci("la resistenza al taglio non drenata s")
                prel.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    prel.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    prel.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                prel.Inserisci(" è ")
                prel.Inserisci(qcms(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton)
                prel.Inserisci(". Il valore della capacità portante calcolato è pari a ")
                prel.Inserisci(dp.Portate.QbDati(ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton)
                prel.Inserisci(".")
            Else
                prel.Inserisci(String.Format("I {0} valori di s", dp.Portate.QbDati(ida).CuNumero))
                prel.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    prel.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    prel.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                prel.Inserisci(" sono ")
                For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    If i > 0 Then prel.Inserisci(", ")
                    prel.Inserisci(qcms(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton.OpzioniNumero)
                Next
                prel.Inserisci(". ")
                ' In the multi-value case, results start a new paragraph, so the su list and the
                ' resistance list appear as separate paragraphs.
                prel = New RelEParagrafo(orel.Relazione)
                prel.Inserisci("I valori di capacità portante calcolati sono: ")
                For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
                    If i > 0 Then prel.Inserisci(", ")
                    prel.Inserisci(dp.Portate.QbDati(ida)(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton.OpzioniNumero)
                Next
                prel.Inserisci(" ")
                prel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton.OpzioniSimbolo)
                prel.Inserisci(".")
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Same capped-qc rule as CalcolaPlNon, applied to enlargement iaac. It reads elevation
    ''' QaacZ(iaac), the range QaacQcQb0 to QaacQcQb1 and diameter QaacDe(iaac), and writes into
    ''' QaacDati(iaac, ida). It always returns True.
    ''' </summary>
    Private Function CalcolaPlaacNon( _
        ByVal dp As GeoDatiPalo, _
        ByVal ida As Integer, _
        ByVal iaac As Integer, _
        ByVal fsic As GeoPalo.OpzCalcolo, _
        ByVal orel As GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim qc0 As Double = dp.QaacZ(iaac)
        Dim qcmp() As Double
        ReDim qcmp(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
        For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            ' Each test i gives its own capped entry, so the entry count of QaacDati(iaac, ida)
            ' must match the number of values QcMedQcCpt can supply.
            qcmp(i) = dp.QcMedQcCpt(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac), i)
            Dim plm As Double = Math.Min(qcmp(i), m_ncqcm)
            dp.Portate.QaacDati(iaac, ida)(i) = plm
        Next
        If Not orel Is Nothing Then
            Dim oton As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            oton.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
            Dim prel As New RelEParagrafo(orel.Relazione)
            prel.Inserisci("L'allargamento anulare si trova alla quota z")
            prel.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
            prel.Inserisci(" = ")
            prel.Inserisci(qc0, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oton)
            If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
                prel.Inserisci(", dove si riscontra una resistenza alla punta q")
                prel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                prel.Inserisci(" = ")
                prel.Inserisci(qcmp(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton)
            Else
                prel.Inserisci(", dove si riscontrano i seguenti valori di resistenza alla punta q")
                prel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                prel.Inserisci(String.Format(" ({0} prove): ", dp.Portate.QaacDati(iaac, ida).CuNumero))
                For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    If i > 0 Then prel.Inserisci(", ")
                    prel.Inserisci(qcmp(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton.OpzioniNumero)
                Next
                prel.Inserisci(" ")
                prel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton.OpzioniSimbolo)
            End If
            prel.Inserisci(", ed ha un diametro D = ")
            prel.Inserisci(dp.QaacDe(iaac), UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oton)
            prel.Inserisci(". Si considera comunque che la capacità portante non possa essere maggiore di ")
            prel.Inserisci(m_ncqcm, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton)
            prel.Inserisci(". ")
            If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
                prel.Inserisci("Il valore della capacità portante calcolato è pari a ")
                prel.Inserisci(dp.Portate.QaacDati(iaac, ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton)
            Else
                prel.Inserisci("I valori di capacità portante calcolati sono: ")
                For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    If i > 0 Then prel.Inserisci(", ")
                    prel.Inserisci(dp.Portate.QaacDati(iaac, ida)(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton.OpzioniNumero)
                Next
                prel.Inserisci(" ")
                prel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton.OpzioniSimbolo)
            End If
            prel.Inserisci(".")
        End If
        Return True
    End Function
    ''' <summary>
    ''' Cohesive rule su·Nc + σv for enlargement iaac, with σv taken at layer QaacQc(iaac) and su
    ''' over QaacQcQb0 to QaacQcQb1. It uses the same safety-factor step and report layout as
    ''' CalcolaPlCoe and always returns True.
    ''' </summary>
    Private Function CalcolaPlaacCoe( _
        ByVal dp As GeoDatiPalo, _
        ByVal ida As Integer, _
        ByVal iaac As Integer, _
        ByVal fsic As GeoPalo.OpzCalcolo, _
        ByVal orel As GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim qc0 As Double = dp.QaacZ(iaac)
        Dim sig0 As Double = dp.QcTensSigmav(dp.QaacQc(iaac))
        Dim qcms() As Double
        ReDim qcms(dp.Portate.QaacDati(iaac, ida).CuNumero - 1)
        For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            qcms(i) = dp.QcMedTerSu(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac), i)
            ' The correction must come before the multiplication, as in CalcolaPlCoe, so base and
            ' enlargement values are built the same way.
            If fsic.UsaFsTerreno Then
                qcms(i) = fsic.FsTerreno.SuCorretto(qcms(i))
            End If
            Dim plc As Double = qcms(i) * m_conc0 + sig0
            dp.Portate.QaacDati(iaac, ida)(i) = plc
        Next
        If Not orel Is Nothing Then
            Dim oton As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            oton.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
            Dim prel As New RelEParagrafo(orel.Relazione)
            prel.Inserisci("L'allargamento anulare si trova alla quota z")
            prel.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
            prel.Inserisci(" = ")
            prel.Inserisci(qc0, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oton)
            prel.Inserisci(", ed ha un diametro D = ")
            prel.Inserisci(dp.QaacDe(iaac), UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oton)
            prel.Inserisci(". ")
            prel.Inserisci("Il coefficiente di capacità portante N")
            prel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
            prel.Inserisci(String.Format(" è {0:N3}. ", m_conc0))
            prel.Inserisci("s", RelStileTes.RelCarTipo.Greco)
            prel.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
            prel.Inserisci(" vale ")
            prel.Inserisci(sig0, UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton)
            prel.Inserisci(", ")
            If dp.Portate.QaacDati(iaac, ida).CuNumero = 1 Then
                prel.Inserisci("la resistenza al taglio non drenata s")
                prel.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    prel.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    prel.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                prel.Inserisci(" è ")
                prel.Inserisci(qcms(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton)
                prel.Inserisci(". Il valore della capacità portante calcolato è pari a ")
                prel.Inserisci(dp.Portate.QaacDati(iaac, ida)(0), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton)
                prel.Inserisci(".")
            Else
                prel.Inserisci(String.Format("I {0} valori di s", dp.Portate.QaacDati(iaac, ida).CuNumero))
                prel.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    prel.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    prel.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                prel.Inserisci(" sono ")
                For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    If i > 0 Then prel.Inserisci(", ")
                    prel.Inserisci(qcms(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton.OpzioniNumero)
                Next
                prel.Inserisci(". ")
                prel = New RelEParagrafo(orel.Relazione)
                prel.Inserisci("I valori di capacità portante calcolati sono: ")
                For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
                    If i > 0 Then prel.Inserisci(", ")
                    prel.Inserisci(dp.Portate.QaacDati(iaac, ida)(i), UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton.OpzioniNumero)
                Next
                prel.Inserisci(" ")
                prel.Inserisci(UMisConvenzioni.Tipologia.Tensioni, orel.UMConvenzioni, oton.OpzioniSimbolo)
                prel.Inserisci(".")
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Per-value base resistance at index ida. It clears the entries, resolves the formula, checks
    ''' the data and handles liquefaction, then hands off to CalcolaPlNon or CalcolaPlCoe. It
    ''' returns False only when the base layer is missing or the data check fails.
    ''' </summary>
    Protected Overrides Function CalcolaPl( _
        ByVal dp As GeoDatiPalo, _
        ByVal ida As Integer, _
        ByVal fsic As GeoPalo.OpzCalcolo, _
        ByVal orel As GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' Zeroing first means every early exit, whether it fails or succeeds, leaves zero
        ' resistance rather than values from an earlier run.
        For i As Integer = 0 To dp.Portate.QbDati(ida).CuNumero - 1
            dp.Portate.QbDati(ida)(i) = 0
        Next
        ' The local copy keeps DaClassificazione stored, so the choice is made again on every
        ' call, for whatever layer sits at the base.
        Dim mqb As MetodoQb = m_mqb
        If mqb = MetodoQb.DaClassificazione Then
            ' A negative PaQc1 or an empty layer is reported as no soil at the base; this is
            ' checked before any property of the layer is read.
            If dp.PaQc1 < 0 OrElse dp.QcStrato(dp.PaQc1) Is Nothing Then
                GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "terreno non presente alla quota di base del palo", orel, eer)
                Return False
            End If
            ' Cohesive formulas apply to fine-grained and highly organic soil when the layer type
            ' is Terreno. Every other category goes to the cohesionless CPT formula.
            If dp.QcStrato(dp.PaQc1).Tipo = Geo.TipoTerreno.Terreno AndAlso _
                (dp.QcStrato(dp.PaQc1).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine OrElse _
                dp.QcStrato(dp.PaQc1).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica) Then
                mqb = MetodoQb.TerrenoCoesivo
            Else
                mqb = MetodoQb.TerrenoNonCoesivo
            End If
        End If
        ' The count passed here, 4 for the CPT formula and 2 for the su formula, is the same count
        ' CalcolaQb passes to CalcolaQbConAreaBase1 for that formula; keep the two sites matching.
        If mqb = MetodoQb.TerrenoNonCoesivo Then
            If Not ControllaDatiPerQb(dp, ida, 4, orel, eer) Then
                Return False
            End If
        Else
            If Not ControllaDatiPerQb(dp, ida, 2, orel, eer) Then
                Return False
            End If
        End If
        ' A liquefiable range is not an error: the call succeeds with the zeroed entries, so the
        ' base contributes no resistance.
        If Not dp.QcMedLiqOk(dp.PaQcZInfQb0, dp.PaQcZInfQb1) Then
            If Not orel Is Nothing Then
                Dim prel As New RelEParagrafo(orel.Relazione)
                prel.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If
        If mqb = MetodoQb.TerrenoNonCoesivo Then
            Return CalcolaPlNon(dp, ida, fsic, orel, eer)
        Else
            Return CalcolaPlCoe(dp, ida, fsic, orel, eer)
        End If
    End Function
    ''' <summary>
    ''' Runs the three base-class steps in order. Step 1 returns the index ida that steps 2 and 3
    ''' use, and a negative index stops the chain with False. A missing base layer is reported and
    ''' leaves ida at -1, so that path also returns False.
    ''' </summary>
    Public Overrides Function CalcolaQb( _
        ByVal dp As GeoDatiPalo, _
        ByVal fsic As GeoPalo.OpzCalcolo, _
        ByVal orel As GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim ida As Integer = -1
        If dp.PaQc1 < 0 OrElse dp.QcStrato(dp.PaQc1) Is Nothing Then
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "terreno non presente alla quota di base", orel, eer)
        Else
            Dim mqb As MetodoQb = m_mqb
            If mqb = MetodoQb.DaClassificazione Then
                ' This classification repeats the one in CalcolaPl; if the two differ, the area
                ' steps and the per-value entries would follow different formulas.
                If dp.QcStrato(dp.PaQc1).Tipo = Geo.TipoTerreno.Terreno AndAlso _
                    (dp.QcStrato(dp.PaQc1).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine OrElse _
                    dp.QcStrato(dp.PaQc1).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica) Then
                    mqb = MetodoQb.TerrenoCoesivo
                Else
                    mqb = MetodoQb.TerrenoNonCoesivo
                End If
            End If
            If mqb = MetodoQb.TerrenoCoesivo Then
                ' 2 goes with the su formula and 4 with the CPT formula, the same pairing used for
                ' ControllaDatiPerQb.
                ida = CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.Avvitato, 2, fsic, orel, eer)
            Else
                ida = CalcolaQbConAreaBase1(dp, Geo.MCalPaloQb.Avvitato, 4, fsic, orel, eer)
            End If
        End If
        If ida < 0 Then Return False
        If Not CalcolaQbConAreaBase2(dp, ida, fsic, orel, eer) Then Return False
        Return CalcolaQbConAreaBase3(dp, ida, fsic, orel, eer)
    End Function
    ''' <summary>
    ''' Enlargement counterpart of CalcolaPl for enlargement iaac and index ida, with one extra
    ''' rule. When QaacEf(iaac) is False, reported as interference with a lower bulb, the call
    ''' succeeds with zero resistance before liquefaction is even tested.
    ''' </summary>
    Protected Overrides Function CalcolaPlaac( _
        ByVal dp As GeoDatiPalo, _
        ByVal ida As Integer, _
        ByVal iaac As Integer, _
        ByVal fsic As GeoPalo.OpzCalcolo, _
        ByVal orel As GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' Clearing first gives zero resistance on every early exit, as in CalcolaPl.
        For i As Integer = 0 To dp.Portate.QaacDati(iaac, ida).CuNumero - 1
            dp.Portate.QaacDati(iaac, ida)(i) = 0
        Next
        Dim mqb As MetodoQb = m_mqb
        If mqb = MetodoQb.DaClassificazione Then
            ' The layer at the enlargement is checked only when the choice comes from
            ' classification. With an explicit choice, a missing layer is caught earlier by
            ' CalcolaQaac, not here.
            If dp.QaacQc(iaac) < 0 OrElse dp.QcStrato(dp.QaacQc(iaac)) Is Nothing Then
                GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "terreno non presente alla quota dell'allargamento anulare", orel, eer)
                Return False
            End If
            If dp.QcStrato(dp.QaacQc(iaac)).Tipo = Geo.TipoTerreno.Terreno AndAlso _
                (dp.QcStrato(dp.QaacQc(iaac)).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine OrElse _
                dp.QcStrato(dp.QaacQc(iaac)).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica) Then
                mqb = MetodoQb.TerrenoCoesivo
            Else
                mqb = MetodoQb.TerrenoNonCoesivo
            End If
        End If
        If mqb = MetodoQb.TerrenoNonCoesivo Then
            ' The data-check counts pair with the formula exactly as in CalcolaPl and CalcolaQaac.
            If Not ControllaDatiPerQaac(dp, ida, iaac, 4, orel, eer) Then
                Return False
            End If
        Else
            If Not ControllaDatiPerQaac(dp, ida, iaac, 2, orel, eer) Then
                Return False
            End If
        End If
        ' An inactive enlargement takes precedence over liquefaction, so only one of the two notes
        ' is ever written.
        If dp.QaacEf(iaac) = False Then
            If orel IsNot Nothing Then
                Dim prel As New RelEParagrafo(orel.Relazione)
                prel.Inserisci("Il bulbo interferisce con uno inferiore, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If
        If Not dp.QcMedLiqOk(dp.QaacQcQb0(iaac), dp.QaacQcQb1(iaac)) Then
            If orel IsNot Nothing Then
                Dim prel As New RelEParagrafo(orel.Relazione)
                prel.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If
        If mqb = MetodoQb.TerrenoNonCoesivo Then
            Return CalcolaPlaacNon(dp, ida, iaac, fsic, orel, eer)
        Else
            Return CalcolaPlaacCoe(dp, ida, iaac, fsic, orel, eer)
        End If
    End Function
    ''' <summary>
    ''' Enlargement counterpart of CalcolaQb: it resolves the formula from the layer at
    ''' QaacQc(iaac), then runs area steps 1, 2 and 3 for iaac in order. A negative index from step
    ''' 1 ends the chain with False.
    ''' </summary>
    Public Overrides Function CalcolaQaac( _
        ByVal dp As GeoDatiPalo, _
        ByVal iaac As Integer, _
        ByVal fsic As GeoPalo.OpzCalcolo, _
        ByVal orel As GeoPalo.OpzRelazione, _
        ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim ida As Integer = -1
        If dp.QaacQc(iaac) < 0 OrElse dp.QcStrato(dp.QaacQc(iaac)) Is Nothing Then
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "terreno non presente alla quota dell'allargamento anulare", orel, eer)
        Else
            Dim mqb As MetodoQb = m_mqb
            If mqb = MetodoQb.DaClassificazione Then
                ' Same classification as in CalcolaPlaac; keep the two in step.
                If dp.QcStrato(dp.QaacQc(iaac)).Tipo = Geo.TipoTerreno.Terreno AndAlso _
                    (dp.QcStrato(dp.QaacQc(iaac)).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine OrElse _
                    dp.QcStrato(dp.QaacQc(iaac)).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica) Then
                    mqb = MetodoQb.TerrenoCoesivo
                Else
                    mqb = MetodoQb.TerrenoNonCoesivo
                End If
            End If
            If mqb = MetodoQb.TerrenoCoesivo Then
                ida = CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.Avvitato, 2, fsic, orel, eer)
            Else
                ida = CalcolaQaacConAreaBase1(dp, iaac, Geo.MCalPaloQb.Avvitato, 4, fsic, orel, eer)
            End If
        End If
        If ida < 0 Then Return False
        If Not CalcolaQaacConAreaBase2(dp, iaac, ida, fsic, orel, eer) Then Return False
        Return CalcolaQaacConAreaBase3(dp, iaac, ida, fsic, orel, eer)
    End Function
    ''' <summary>
    ''' Writes a suitability note for layer ist into rl and returns the verdict. An undefined or
    ''' non-loose layer is NonIndicato. Otherwise the verdict comes from the class-based overload,
    ''' using the pile's execution mode. With cdd True the needed input data must also exist, and
    ''' missing data turns the verdict into NonIndicato after the suitability text has already been
    ''' written.
    ''' </summary>
    Public Overrides Function Indicato( _
        ByVal dp As GeoDatiPalo, _
        ByVal ist As Integer, _
        ByVal cdd As Boolean, _
        ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
        GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)
        Dim ted As GeoTerreno = dp.StTerreno(ist)
        If ted Is Nothing Then
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        ' Only TipoTerreno.Terreno layers pass; any other layer type ends here with an error note.
        If ted.Tipo <> Geo.TipoTerreno.Terreno Then
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        Dim ri As Geo.MCalIndicazione
        ri = Indicato(dp.Palo.Tipo, ted.ClasseTerreno)
        GeoPalo.AggiungiTestoRelIdoneita(ri, rl)
        ' The data check runs even when ri is already NonIndicato; when the data exist, ri is
        ' returned unchanged.
        If cdd Then
            Dim tct As GeoClasseTerreno = ted.ClasseTerreno
            ' The check follows the same split the calculations use: fine-grained and highly
            ' organic soil need su values, and every other class needs at least one CPT test.
            If tct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine OrElse _
                ted.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica Then
                If ted.SuNumero <= 0 Then
                    GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di resistenza al taglio non drenata.", rl)
                    Return Geo.MCalIndicazione.NonIndicato
                End If
            Else
                If dp.ProvaCPTNumero <= 0 Then
                    GeoPalo.AggiungiTestoRelErrore("Non sono definite prove CPT.", rl)
                    Return Geo.MCalIndicazione.NonIndicato
                End If
            End If
        End If
        Return ri
    End Function
    ''' <summary>
    ''' Restores the defaults of the parameterless constructor; dp, ist and liv are not read, so the
    ''' result never depends on the soil.
    ''' </summary>
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
        m_mqb = MetodoQb.DaClassificazione
        m_ncqcm = 150
        m_conc0 = 9
    End Sub
    ''' <summary>
    ''' With ns True it returns the bare name; with ns False it returns the sentence form, for
    ''' example Metodo "Avvitato".
    ''' </summary>
    Public Overrides Function Nome(ByVal ns As Boolean) As String
        If ns Then
            Return Me.Nome()
        End If
        Return String.Format("Metodo ""{0}"".", Me.Nome())
    End Function
    ''' <summary>
    ''' With ino True the description is prefixed with "Metodo", the name and a period; otherwise
    ''' only the description is returned.
    ''' </summary>
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        If ino Then
            Return "Metodo " & Me.Nome() & ". " & Me.Descrizione()
        End If
        Return Me.Descrizione()
    End Function
    ''' <summary>
    ''' Returns the number of errors this check added, found as the change in aee.NumeroErrori, so
    ''' errors already present are not counted. For example, a cap of 0 and Nc = -1 return 2. The
    ''' formula choice is not checked.
    ''' </summary>
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
        Dim nerr As Integer = aee.NumeroErrori
        If m_ncqcm <= 0 Then
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Valore limite di capacità portante non valido", Nothing, aee)
        End If
        If m_conc0 <= 0 Then
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Coefficiente di capacità portante non valido", Nothing, aee)
        End If
        Return aee.NumeroErrori - nerr
    End Function
    Public Overrides Function Clone() As GeoPaloMetQb
        Return New GeoPaloMetQbAvvitato(Me)
    End Function
    ''' <summary>
    ''' Base-class equality comes first, then type and the three settings. Doubles are compared
    ''' exactly, so a cap of 150 and one of 150.0000001 make two objects unequal.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoPaloMetQbAvvitato Then Return False
        Dim m As GeoPaloMetQbAvvitato = CType(obj, GeoPaloMetQbAvvitato)
        If m_mqb <> m.m_mqb Then Return False
        If m_ncqcm <> m.m_ncqcm Then Return False
        If m_conc0 <> m.m_conc0 Then Return False
        Return True
    End Function
    Public Shared Operator =(ByVal a As GeoPaloMetQbAvvitato, ByVal b As GeoPaloMetQbAvvitato) As Boolean
        ' A left operand of Nothing equals only a right operand of Nothing.
        If a Is Nothing Then Return b Is Nothing
        ' When b is Nothing, Equals returns False, so a non-Nothing left operand never equals
        ' Nothing.
        Return a.Equals(b)
    End Operator
    ''' <summary>
    ''' Defined through = so the two operators always agree, including when either side is Nothing.
    ''' </summary>
    Public Shared Operator <>(ByVal a As GeoPaloMetQbAvvitato, ByVal b As GeoPaloMetQbAvvitato) As Boolean
        Return Not a = b
    End Operator
    ''' <summary>
    ''' Writes one element carrying versione 1.0 and the three settings as attributes, then lets the
    ''' base class write its content inside the same element before closing it. ConvertiDaXml
    ''' expects this exact layout, with versione as the first attribute.
    ''' </summary>
    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
        wrt.WriteStartElement("GeoPaloMetQbAvvitato", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' The enum is stored as its integer value, so reordering or inserting MetodoQb members
        ' would change the meaning of saved files.
        wrt.WriteAttributeString("mqb", ns_uri, XmlConvert.ToString(CInt(m_mqb)))
        wrt.WriteAttributeString("ncqcm", ns_uri, XmlConvert.ToString(m_ncqcm))
        wrt.WriteAttributeString("conc0", ns_uri, XmlConvert.ToString(m_conc0))
        MyBase.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' The reader must be on a GeoPaloMetQbAvvitato element whose first attribute is versione with
    ''' value 1.0; any other case throws before any field changes.
    ''' </summary>
    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQbAvvitato" Then
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetQbAvvitato", rdr.LocalName)
        End If
        If rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQbAvvitato", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("GeoPaloMetQbAvvitato", rdr.Value)
        End If
        ' The loop starts on versione, which no case matches. The other attributes are read in any
        ' order, unknown names are skipped, and a missing attribute leaves the current value in
        ' place.
        Do
            Select Case rdr.LocalName
                Case "mqb"
                    m_mqb = CType(XmlConvert.ToInt32(rdr.Value), MetodoQb)
                Case "ncqcm"
                    m_ncqcm = XmlConvert.ToDouble(rdr.Value)
                Case "conc0"
                    m_conc0 = XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop While rdr.MoveToNextAttribute()
        ' Returning to the element makes Depth the element's own depth, the reference used to tell
        ' child content from what follows.
        rdr.MoveToElement()
        Dim dep As Integer = rdr.Depth
        rdr.Read()
        ' An element with no content ends here, so the base-class state is not read and keeps its
        ' current values.
        If rdr.Depth <= dep Then Return
        Do
            ' Only the first child element is passed to the base class; XmlEsciDaElemento with dep
            ' is then called to leave this element, so any later children are not read here.
            If rdr.NodeType = XmlNodeType.Element Then
                MyBase.ConvertiDaXml(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, dep)
                Return
            End If
            rdr.Read()
        Loop While rdr.Depth > dep
    End Sub
    ''' <summary>
    ''' Element name as it appears in XML, with the namespace prefix and colon added only when a
    ''' non-empty prefix is given.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetQbAvvitato"
        End If
        Return ns_prefix & ":GeoPaloMetQbAvvitato"
    End Function
End Class
