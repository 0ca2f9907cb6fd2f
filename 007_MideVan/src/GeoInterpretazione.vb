' Turns penetration-test readings into geotechnical parameters and writes the matching method text
' into a report. The option classes OpzStatistica, OpzCalcoloSpt and OpzCalcoloCpt are owned by
' OpzCalcolo, which deep-copies, compares and writes them as nested XML elements in a fixed order,
' while OpzRelazione supplies the report target to their RelazioneMetodo methods. Per-reading
' helpers read a value from an SPT or CPT test and apply the corrections selected in the options,
' with CalcolaCoefficientiCorrezione feeding the N, N60, N1,60, N78 and N1,78 variants. The
' empirical correlations then turn those values into parameters, taking pressures mostly in bar
' and lengths in cm and converting inside. The statistics helpers gather per-reading values into
' StatIndici and derive distributions and 5%/95% characteristic values as OpzStatistica dictates.
Imports System.Math
Imports MideVan.Err

Public Module GeoInterpretazione

#Region "Classi di uso generale per relazioni"

    ''' <summary>Opzioni per relazioni.</summary>
    <Serializable()> Public NotInheritable Class OpzRelazione

        ''' <summary>
        ''' Report target that each RelazioneMetodo in this module wraps in a fresh RelEParagrafo;
        ''' it is stored as given, with no check for Nothing.
        ''' </summary>
        Private m_rel As IRelInsElementi
        Private m_umc As UMisConvenzioni
        Private m_usp As UMisSistema
        ''' <summary>
        ''' Integer exposed as PixelImmagini; set to 800 by the constructor and stored without any
        ''' range check.
        ''' </summary>
        Private m_dip As Integer

        ''' <summary>
        ''' Takes the default unit conventions and unit system, then changes only the unit index of
        ''' the length dimension; of the four settings, the code in this module reads only
        ''' Relazione.
        ''' </summary>
        Public Sub New(ByVal rel As IRelInsElementi)
            m_rel = rel
            m_umc = UMisConvenzioni.Predefinito
            m_usp = UMisSistema.Predefinito
            ' Only the length dimension is moved to unit index 2; every other dimension keeps the
            ' unit of the default system.
            m_usp.IndiceUnita(UMis.Dimensione.Lunghezza) = 2
            m_dip = 800
        End Sub

        Public Property Relazione As IRelInsElementi
            Get
                Return m_rel
            End Get
            Set(ByVal value As IRelInsElementi)
                m_rel = value
            End Set
        End Property
        Public Property UMConvenzioni As UMisConvenzioni
            Get
                Return m_umc
            End Get
            Set(ByVal value As UMisConvenzioni)
                m_umc = value
            End Set
        End Property
        Public Property UMSistema As UMisSistema
            Get
                Return m_usp
            End Get
            Set(ByVal value As UMisSistema)
                m_usp = value
            End Set
        End Property
        Public Property PixelImmagini As Integer
            Get
                Return m_dip
            End Get
            Set(ByVal value As Integer)
                m_dip = value
            End Set
        End Property

    End Class

#End Region

#Region "Strutture per opzioni di calcolo e statistica"

    ''' <summary>Metodi per la scelta di un valore rappresentatico.</summary>
    <Serializable(), Flags()> _
    Public Enum MetodoSceltaValore
        ''' <summary>Scegli un valore significativo, ad esempio in modo medio.</summary>
        Medio
        ''' <summary>Scegli un valore a sicurezza, ad esempio il piu' severo.</summary>
        PiuSevero
    End Enum

    ''' <summary>Modi per stimare il valore medio.</summary>
    <Serializable()> Public Enum MetodoStatisticoSituazione
        ''' <summary>Stima non stabilita.</summary>
        Indefinito
        ''' <summary>Compensato.</summary>
        Compensato
        ''' <summary>Non compensato.</summary>
        NonCompensato
    End Enum

    ''' <summary>Modi per stimare il valore caratteristico.</summary>
    <Serializable()> Public Enum MetodoStatisticoNumerosita
        ''' <summary>Numerosita' non stabilita.</summary>
        Indefinito
        ''' <summary>Dati numerosi.</summary>
        Numeroso
        ''' <summary>Dati limitati.</summary>
        Limitato
    End Enum

    ''' <summary>Opzioni per la statistica.</summary>
    <Serializable()> Public NotInheritable Class OpzStatistica : Implements ICloneable, IXmlConvertibile

        ''' <summary>
        ''' Coefficients of variation in percent: one for Coe, three for Fi split by soil group, one
        ''' for Su. Cv selects among them, and the distribution and characteristic-value functions
        ''' divide the result by 100 before using it as the ratio of standard deviation to mean.
        ''' </summary>
        Private m_cv_coe As Double
        Private m_cv_fi_arg As Double
        Private m_cv_fi_lim As Double
        Private m_cv_fi_sab As Double
        Private m_cv_su As Double
        ''' <summary>
        ''' Situation choice read by CalcolaValoriCaratteristici and RelazioneMetodo: Compensato
        ''' bounds the mean, dividing the spread by the square root of n, NonCompensato bounds the
        ''' population, and Indefinito produces zero values and a one-line report.
        ''' </summary>
        Private m_asts As MetodoStatisticoSituazione
        ''' <summary>
        ''' Sample-size policy: Numeroso always uses the sample deviation, Limitato always uses CV
        ''' times mean, and Indefinito lets the sample count decide against m_astnn.
        ''' </summary>
        Private m_astn As MetodoStatisticoNumerosita
        ''' <summary>
        ''' Threshold for the Indefinito policy: a sample counts as numerous only when its
        ''' Numerosita is strictly greater, so with the default 5 a set of 5 readings takes the CV
        ''' route and 6 readings take the sample deviation.
        ''' </summary>
        Private m_astnn As Integer

        ''' <summary>Crea e inizializza.</summary>
        Public Sub New()
            ' Defaults are 45% for Coe, 30/15/10% for Fi in the clay, silt and sand groups, 55%
            ' for Su, the compensated situation, and the undecided size policy with threshold 5.
            ' On a freshly built instance these are also the values ConvertiDaXml keeps when an
            ' attribute is missing.
            m_cv_coe = 45
            m_cv_fi_arg = 30
            m_cv_fi_lim = 15
            m_cv_fi_sab = 10
            m_cv_su = 55
            m_asts = MetodoStatisticoSituazione.Compensato
            m_astn = MetodoStatisticoNumerosita.Indefinito
            m_astnn = 5
        End Sub

        ''' <summary>Crea per copia.</summary>
        Public Sub New(ByVal o As OpzStatistica)
            ' Field-by-field copy; every field is a value type, so the result shares no state with
            ' o. Passing Nothing throws NullReferenceException at the first field read.
            m_cv_coe = o.m_cv_coe
            m_cv_fi_arg = o.m_cv_fi_arg
            m_cv_fi_lim = o.m_cv_fi_lim
            m_cv_fi_sab = o.m_cv_fi_sab
            m_cv_su = o.m_cv_su
            m_asts = o.m_asts
            m_astn = o.m_astn
            m_astnn = o.m_astnn
        End Sub

        ''' <summary>Coefficiente di variazione per il coefficiente di consolidazione nelle argille (%).</summary>
        Public Property CvCoe As Double
            Get
                Return m_cv_coe
            End Get
            Set(ByVal value As Double)
                m_cv_coe = value
            End Set
        End Property
        ''' <summary>Coefficiente di variazione per l'angolo di attrito nelle argille (%).</summary>
        Public Property CvFiArgille As Double
            Get
                Return m_cv_fi_arg
            End Get
            Set(ByVal value As Double)
                m_cv_fi_arg = value
            End Set
        End Property
        ''' <summary>Coefficiente di variazione per l'angolo di attrito nei limi (%).</summary>
        Public Property CvFiLimi As Double
            Get
                Return m_cv_fi_lim
            End Get
            Set(ByVal value As Double)
                m_cv_fi_lim = value
            End Set
        End Property
        ''' <summary>Coefficiente di variazione per l'angolo di attrito nelle sabbie (%).</summary>
        Public Property CvFiSabbie As Double
            Get
                Return m_cv_fi_sab
            End Get
            Set(ByVal value As Double)
                m_cv_fi_sab = value
            End Set
        End Property
        ''' <summary>Coefficiente di variazione per la resistenza al taglio undrained nelle argille (%).</summary>
        Public Property CvSu As Double
            Get
                Return m_cv_su
            End Get
            Set(ByVal value As Double)
                m_cv_su = value
            End Set
        End Property

        ''' <summary>Modo per stimare il valore medio.</summary>
        Public Property ApproccioStatisticoSituazione As MetodoStatisticoSituazione
            Get
                Return m_asts
            End Get
            Set(ByVal value As MetodoStatisticoSituazione)
                m_asts = value
            End Set
        End Property
        ''' <summary>Modo per stimare il valore caratteristico.</summary>
        Public Property ApproccioStatisticoNumerosita As MetodoStatisticoNumerosita
            Get
                Return m_astn
            End Get
            Set(ByVal value As MetodoStatisticoNumerosita)
                m_astn = value
            End Set
        End Property
        ''' <summary>Valore della numerosita' discriminante (compresa nella categoria "campioni numerosi").</summary>
        Public Property ApproccioStatisticoNumerositaDiscriminante As Integer
            Get
                Return m_astnn
            End Get
            Set(ByVal value As Integer)
                m_astnn = value
            End Set
        End Property

        ''' <summary>Restituisce il valore del CV per la classe e il parametro richiesto.</summary>
        Public Function Cv(ByVal cter As GeoClasseTerreno, ByVal param As Geo.Parametro) As Double
            ' Starts at 100, so a parameter with no Case below, or a Fi query for a subgroup
            ' outside all three lists, gives a CV of 100%: in the CV-based branches the standard
            ' deviation then equals the mean.
            Dim valore As Double = 100.0R
            Select Case param
                Case Geo.Parametro.Fi
                    ' Gravel and sand subgroups GW, GP, GM, GC, SW, SP, SM and SC take the sand Fi
                    ' value; with the defaults an SM layer returns 10.
                    If cter.Sottogruppo = GeoClasseTerreno.SUSottoGruppo.GW _
                            OrElse cter.Sottogruppo = GeoClasseTerreno.SUSottoGruppo.GP _
                            OrElse cter.Sottogruppo = GeoClasseTerreno.SUSottoGruppo.GM _
                            OrElse cter.Sottogruppo = GeoClasseTerreno.SUSottoGruppo.GC _
                            OrElse cter.Sottogruppo = GeoClasseTerreno.SUSottoGruppo.SW _
                            OrElse cter.Sottogruppo = GeoClasseTerreno.SUSottoGruppo.SP _
                            OrElse cter.Sottogruppo = GeoClasseTerreno.SUSottoGruppo.SM _
                            OrElse cter.Sottogruppo = GeoClasseTerreno.SUSottoGruppo.SC Then
                        valore = Me.m_cv_fi_sab
                    ElseIf cter.Sottogruppo = GeoClasseTerreno.SUSottoGruppo.CL _
                            OrElse cter.Sottogruppo = GeoClasseTerreno.SUSottoGruppo.OH Then
                        ' Only CL and OH reach the clay Fi value and only OL, ML and MH reach the
                        ' silt value; any other subgroup keeps the 100 set above.
                        valore = Me.m_cv_fi_arg
                    ElseIf cter.Sottogruppo = GeoClasseTerreno.SUSottoGruppo.OL _
                            OrElse cter.Sottogruppo = GeoClasseTerreno.SUSottoGruppo.ML _
                            OrElse cter.Sottogruppo = GeoClasseTerreno.SUSottoGruppo.MH Then
                        valore = Me.m_cv_fi_lim
                    End If
                Case Geo.Parametro.Coe
                    ' Coe and Su ignore the soil class entirely and return the single stored CV.
                    valore = Me.m_cv_coe
                Case Geo.Parametro.Su
                    valore = Me.m_cv_su
                Case Geo.Parametro.Dr
                    ' Dr uses a constant 20 that is not held in a field, so it is neither
                    ' serialized nor compared by Equals and cannot be changed through the options.
                    valore = 20.0R
            End Select
            Return valore
        End Function

        ''' <summary>Inserisce nella relazione descrizione del metodo.</summary>
        Public Sub RelazioneMetodo(ByVal orel As GeoInterpretazione.OpzRelazione)
            ' Writes explanatory prose for the chosen situation. The formulas printed here mirror
            ' the branches of CalcolaValoriCaratteristici: t with n-1 degrees of freedom over root
            ' n for compensated numerous samples, and z times a CV-based sigma otherwise. A change
            ' to either side must be matched in the other.
            If m_asts = MetodoStatisticoSituazione.Compensato Then
                ' The heading and its introduction go in one paragraph; a second paragraph is then
                ' created and reused for both sample-size cases, with ACapo calls producing line
                ' breaks and blank lines inside it.
                Dim p As New RelEParagrafo(orel.Relazione)
                p.Inserisci("Presenza di compensazione", New RelStileTes(True, False))
                p.ACapo()
                p.Inserisci("L'analisi è svolta considerando che i parametri geotecnici stimati governino uno stato limite tale da compensare le eterogeneità proprie del terreno. Questa considerazione è valida quando nello stato limite considerato è coinvolto un elevato volume di terreno, o la struttura interagente col terreno è dotata di rigidezza sufficiente a trasferire le azioni dalle zone meno resistenti a quelle più resistenti. Nella stima dei valori caratteristici, appare giustificato il riferimento a valori prossimi ai valori medi. ")
                p = New RelEParagrafo(orel.Relazione)
                p.Inserisci("Si esegue un'analisi statistica per selezionare il 5° percentile della distribuzione della media, valore caratteristico del parametro geotecnico. ")
                p.Inserisci("La distribuzione reale del parametro geotecnico analizzato non è nota, ma può essere indotta per inferenza statistica, utilizzando i dati del campione disponibile. ")
                p.ACapo()
                p.ACapo()
                p.Inserisci("Campioni con numerosità elevata", New RelStileTes(True, False))
                p.ACapo()
                p.Inserisci("In questo caso, si ipotizza che il campione sia rappresentativo della variabilità della popolazione. ")
                p.Inserisci("Per un campione di n dati estratto casualmente da una popolazione con distribuzione Normale, della quale a priori non si conoscano la media ")
                ' Formulas are built one token per Inserisci call: Greek-styled letters, Pedice
                ' subscripts and Apice superscripts appear in call order, so reordering the calls
                ' reorders the rendered symbols.
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci(" e lo scarto quadratico medio ")
                p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                p.Inserisci(", la distribuzione dell'incertezza della vera media è calcolata con la distribuzione t di Student:")
                p.ACapo()
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" = ")
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" + t(n-1) ")
                p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                ' The slash-n token followed by the superscript 0.5 renders division by the square
                ' root of n, matching the Sqrt(n0) divisor in the numeric code.
                p.Inserisci("/n")
                p.Inserisci("0.5", RelStileTes.RelPosTesto.Apice)
                p.ACapo()
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" = valore caratteristico della media del parametro geotecnico (popolazione)")
                p.ACapo()
                ' The t term is described with p=95%; its numeric counterpart is the StudentT
                ' inverse called with n0-1 degrees of freedom and 0.9 in
                ' CalcolaValoriCaratteristici.
                p.Inserisci(" t(n-1) = distribuzione t di Student a n-1 gradi di libertà (con probabilità p=95%)")
                p.ACapo()
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" = stima della media della popolazione (ottenuta dal campione)")
                p.ACapo()
                p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                ' The corrected, unbiased deviation named here corresponds to
                ' ScartoQuadraticoMedioN1, the estimator used by the numerous compensated branch
                ' and by CalcolaDistribuzioneMedia.
                p.Inserisci(" = stimatore corretto (non distorto) dello scarto quadratico medio della popolazione (ottenuto dal campione)")
                p.ACapo()
                p.Inserisci("n")
                p.Inserisci("0.5", RelStileTes.RelPosTesto.Apice)
                p.Inserisci(" = radice quadrata della numerosità campionaria.")
                p.ACapo()
                p.ACapo()
                p.Inserisci("Campioni con numerosità scarsa", New RelStileTes(True, False))
                p.ACapo()
                p.Inserisci("In questo caso, data l'esigua numerosità del campione, si fa riferimento al coefficiente di variazione CV (noto da letteratura o da informazioni locali) per esprimere la variabilità della popolazione. ")
                p.Inserisci("Per un campione di n dati estratto casualmente da una popolazione con distribuzione Normale, della quale a priori non si conosca la media ")
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci(" ma sia noto lo scarto quadratico medio ")
                p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                p.Inserisci(", la distribuzione dell'incertezza della vera media è calcolata con la distribuzione Normale standardizzata:")
                p.ACapo()
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" = ")
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" + z ")
                p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("/n")
                p.Inserisci("0.5", RelStileTes.RelPosTesto.Apice)
                p.ACapo()
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" = valore caratteristico della media del parametro geotecnico (popolazione)")
                p.ACapo()
                p.Inserisci(" z = distribuzione Normale standardizzata (con probabilità p=5%)")
                p.ACapo()
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" = stima della media della popolazione (ottenuta dal campione)")
                p.ACapo()
                p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                p.Inserisci(" = scarto quadratico medio vero della popolazione, ottenuto da coefficiente di variazione noto e dalla media campionaria")
                p.ACapo()
                p.Inserisci("n")
                p.Inserisci("0.5", RelStileTes.RelPosTesto.Apice)
                p.Inserisci(" = radice quadrata della numerosità campionaria.")
            ElseIf m_asts = MetodoStatisticoSituazione.NonCompensato Then
                Dim p As New RelEParagrafo(orel.Relazione)
                p.Inserisci("Assenza di compensazione", New RelStileTes(True, False))
                p.ACapo()
                p.Inserisci("L'analisi è svolta considerando che i parametri geotecnici stimati governino uno stato limite condizionato dalle porzioni di terreno meno resistenti del volume significativo. Questa considerazione è valida quando nello stato limite considerato è coinvolto un modesto volume di terreno, o la struttura interagente col terreno non è dotata di rigidezza sufficiente a trasferire le azioni dalle zone meno resistenti a quelle più resistenti. Nella stima dei valori caratteristici, appare giustificato il riferimento a valori prossimi ai valori minimi. ")
                p.Inserisci("Si esegue un'analisi statistica per selezionare il 5° percentile della distribuzione della popolazione, valore caratteristico del parametro geotecnico. ")
                p.Inserisci("La distribuzione reale del parametro geotecnico analizzato non è nota, ma può essere indotta per inferenza statistica, utilizzando i dati del campione disponibile. ")
                p.ACapo()
                p.ACapo()
                p.Inserisci("Campioni con numerosità elevata", New RelStileTes(True, False))
                p.ACapo()
                p.Inserisci("In questo caso, si ipotizza che il campione sia rappresentativo della variabilità della popolazione. ")
                p.Inserisci("Per un campione di n dati estratto casualmente da una popolazione con distribuzione Normale, della quale a priori non si conoscano la media ")
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci(" e lo scarto quadratico medio ")
                p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                p.Inserisci(", il valore caratteristico è calcolato con la distribuzione Normale standardizzata:")
                p.ACapo()
                p.Inserisci("x")
                p.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" = ")
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" + z ")
                p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                p.ACapo()
                p.Inserisci("x")
                p.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" = valore caratteristico del parametro geotecnico (popolazione)")
                p.ACapo()
                p.Inserisci("z = distribuzione Normale standardizzata (con probabilità p=5%)")
                p.ACapo()
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" = stima della media della popolazione (ottenuta dal campione)")
                p.ACapo()
                p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                ' The biased deviation named here corresponds to ScartoQuadraticoMedioN, used by
                ' the numerous NonCompensato branch and by CalcolaDistribuzionePopolazione.
                p.Inserisci(" = stimatore distorto dello scarto quadratico medio della popolazione (ottenuto dal campione).")
                p.ACapo()
                p.ACapo()
                p.Inserisci("Campioni con numerosità scarsa", New RelStileTes(True, False))
                p.ACapo()
                p.Inserisci("In questo caso, data l'esigua numerosità del campione, si fa riferimento al coefficiente di variazione CV (noto da letteratura o da informazioni locali) per esprimere la variabilità della popolazione. ")
                p.Inserisci("Per un campione di n dati estratto casualmente da una popolazione con distribuzione Normale, della quale a priori non si conosca la media ")
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci(" ma sia noto lo scarto quadratico medio ")
                p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                p.Inserisci(", il valore caratteristico è calcolato con la distribuzione Normale standardizzata:")
                p.ACapo()
                p.Inserisci("x")
                p.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" = ")
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" + z ")
                p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                p.ACapo()
                p.Inserisci("x")
                p.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" = valore caratteristico del parametro geotecnico (popolazione)")
                p.ACapo()
                p.Inserisci("z = distribuzione Normale standardizzata (con probabilità p=5%)")
                p.ACapo()
                p.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                p.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                p.Inserisci(" = stima della media della popolazione (ottenuta dal campione)")
                p.ACapo()
                p.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                ' The known sigma described here is computed in the numeric code as s0 = dcv·m0,
                ' the CV ratio times the sample mean.
                p.Inserisci(" = scarto quadratico medio vero della popolazione, ottenuto da coefficiente di variazione noto e dalla media campionaria.")
            Else
                ' Reached for Indefinito or any other value: a single sentence only, while
                ' CalcolaValoriCaratteristici returns zero for both fractiles in that case.
                Dim p As New RelEParagrafo(orel.Relazione)
                p.Inserisci("L'analisi è svolta considerando che lo stato limite considerato dipenda dal valore medio campionario dei parametri geotecnici.")
            End If
        End Sub

        ''' <summary>
        ''' Explicit ICloneable implementation kept private so that the public Clone can return the
        ''' typed OpzStatistica.
        ''' </summary>
        Private Function CloneI() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
        Public Function Clone() As OpzStatistica
            ' A shallow MemberwiseClone is a full copy here because all eight fields are value
            ' types; the copy compares equal under Equals.
            Return DirectCast(MemberwiseClone(), OpzStatistica)
        End Function

        ''' <summary>
        ''' Value equality over all eight fields with exact Double comparison, so CVs differing only
        ''' by rounding compare unequal; Nothing or an object of another type returns False.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not TypeOf obj Is OpzStatistica Then Return False
            Dim o As OpzStatistica = DirectCast(obj, OpzStatistica)
            If Me.m_cv_coe <> o.m_cv_coe Then Return False
            If Me.m_cv_fi_arg <> o.m_cv_fi_arg Then Return False
            If Me.m_cv_fi_lim <> o.m_cv_fi_lim Then Return False
            If Me.m_cv_fi_sab <> o.m_cv_fi_sab Then Return False
            If Me.m_cv_su <> o.m_cv_su Then Return False
            If Me.m_asts <> o.m_asts Then Return False
            If Me.m_astn <> o.m_astn Then Return False
            If Me.m_astnn <> o.m_astnn Then Return False
            Return True
        End Function
        Public Overloads Shared Operator =(ByVal a As OpzStatistica, ByVal b As OpzStatistica) As Boolean
            ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
            ' False.
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator
        Public Overloads Shared Operator <>(ByVal a As OpzStatistica, ByVal b As OpzStatistica) As Boolean
            ' This is the plain negation of "=", so Nothing <> Nothing is False.
            Return Not a = b
        End Operator

        ''' <summary>
        ''' Writes one element with no children: the version attribute first, then every field as an
        ''' attribute in ns_uri. Enums are written as their integer values and numbers through
        ''' XmlConvert, which is culture-invariant, so files read back on any locale. Attribute
        ''' names must stay in step with the Case labels of ConvertiDaXml.
        ''' </summary>
        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("GeoInterpretazione.OpzStatistica", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("cv_coe", ns_uri, Xml.XmlConvert.ToString(Me.m_cv_coe))
            wrt.WriteAttributeString("cv_fi_arg", ns_uri, Xml.XmlConvert.ToString(Me.m_cv_fi_arg))
            wrt.WriteAttributeString("cv_fi_lim", ns_uri, Xml.XmlConvert.ToString(Me.m_cv_fi_lim))
            wrt.WriteAttributeString("cv_fi_sab", ns_uri, Xml.XmlConvert.ToString(Me.m_cv_fi_sab))
            wrt.WriteAttributeString("cv_su", ns_uri, Xml.XmlConvert.ToString(Me.m_cv_su))
            wrt.WriteAttributeString("asts", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_asts)))
            wrt.WriteAttributeString("astn", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_astn)))
            wrt.WriteAttributeString("astnn", ns_uri, Xml.XmlConvert.ToString(Me.m_astnn))
            wrt.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Expects the reader on the start element with versione as its first attribute; anything
        ''' else throws. Remaining attributes are matched by name in any order, unknown ones are
        ''' ignored, and absent ones leave the current field values untouched.
        ''' </summary>
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            'Verifica preliminare
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoInterpretazione.OpzStatistica" Then Throw New ErrXmlConvNomeElementoException("GeoInterpretazione.OpzStatistica", rdr.LocalName)
            'Rilegge gli attributi
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoInterpretazione.OpzStatistica", "versione")
            ' Only the exact text 1.0 is accepted; any other version string throws
            ' ErrXmlConvVersioneException before any field changes.
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoInterpretazione.OpzStatistica", rdr.Value)
            ' Enum attributes are converted from Int32 with CType, which stores the integer even
            ' when no named member has that value. After the loop the reader still sits on an
            ' attribute, and the Skip below moves past the whole element to the node that follows
            ' it.
            Do While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "cv_coe" : Me.m_cv_coe = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "cv_fi_arg" : Me.m_cv_fi_arg = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "cv_fi_lim" : Me.m_cv_fi_lim = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "cv_fi_sab" : Me.m_cv_fi_sab = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "cv_su" : Me.m_cv_su = Xml.XmlConvert.ToDouble(rdr.Value)
                    Case "asts" : Me.m_asts = CType(Xml.XmlConvert.ToInt32(rdr.Value), MideVan.GeoInterpretazione.MetodoStatisticoSituazione)
                    Case "astn" : Me.m_astn = CType(Xml.XmlConvert.ToInt32(rdr.Value), MideVan.GeoInterpretazione.MetodoStatisticoNumerosita)
                    Case "astnn" : Me.m_astnn = Xml.XmlConvert.ToInt32(rdr.Value)
                End Select
            Loop
            'Esce dal tag
            rdr.Skip()
        End Sub
        ''' <summary>
        ''' Builds the qualified element name; a Nothing or empty prefix gives the bare name,
        ''' otherwise prefix and colon are prepended, so g gives g:GeoInterpretazione.OpzStatistica.
        ''' </summary>
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then Return "GeoInterpretazione.OpzStatistica"
            Return ns_prefix & ":" & "GeoInterpretazione.OpzStatistica"
        End Function

    End Class

    ''' <summary>Opzioni per calcoli geotecnici.</summary>
    <Serializable()> Public NotInheritable Class OpzCalcoloSpt : Implements ICloneable, IXmlConvertibile

        ''' <summary>
        ''' One method choice per SPT correction; Nessuno makes CalcolaCoefficientiCorrezione leave
        ''' that coefficient at 1, unless a forced fallback is passed for Ce or Cn.
        ''' </summary>
        Private m_usa_cb As Geo.SptCorrezioneCb
        Private m_usa_cr As Geo.SptCorrezioneCr
        Private m_usa_cs As Geo.SptCorrezioneCs
        Private m_usa_ce As Geo.SptCorrezioneCe
        Private m_usa_cn As Geo.SptCorrezioneCn

        ''' <summary>Crea e inizializza (nessuna correzione).</summary>
        Public Sub New()
            ' All five start at Nessuno, so CalcolaNspt returns the raw blow count with fresh
            ' options, while CalcolaN60, CalcolaN160, CalcolaN78 and CalcolaN178 still force their
            ' own Ce and Cn methods.
            m_usa_cb = Geo.SptCorrezioneCb.Nessuno
            m_usa_cr = Geo.SptCorrezioneCr.Nessuno
            m_usa_cs = Geo.SptCorrezioneCs.Nessuno
            m_usa_ce = Geo.SptCorrezioneCe.Nessuno
            m_usa_cn = Geo.SptCorrezioneCn.Nessuno
        End Sub

        ''' <summary>Crea per copia.</summary>
        Public Sub New(ByVal o As OpzCalcoloSpt)
            ' Copies five enum values; passing Nothing for o throws NullReferenceException.
            m_usa_cb = o.m_usa_cb
            m_usa_cr = o.m_usa_cr
            m_usa_cs = o.m_usa_cs
            m_usa_ce = o.m_usa_ce
            m_usa_cn = o.m_usa_cn
        End Sub

        ''' <summary>Modalità di correzione della resistenza penetrometrica per il diametro del foro.</summary>
        Public Property MetCoefCb As Geo.SptCorrezioneCb
            Get
                Return m_usa_cb
            End Get
            Set(ByVal value As Geo.SptCorrezioneCb)
                m_usa_cb = value
            End Set
        End Property
        ''' <summary>Modalità di correzione della resistenza penetrometrica per la lunghezza delle aste.</summary>
        Public Property MetCoefCr As Geo.SptCorrezioneCr
            Get
                Return m_usa_cr
            End Get
            Set(ByVal value As Geo.SptCorrezioneCr)
                m_usa_cr = value
            End Set
        End Property
        ''' <summary>Modalità di correzione della resistenza penetrometrica per la presenza (o configurazione) del portacampione.</summary>
        Public Property MetCoefCs As Geo.SptCorrezioneCs
            Get
                Return m_usa_cs
            End Get
            Set(ByVal value As Geo.SptCorrezioneCs)
                m_usa_cs = value
            End Set
        End Property
        ''' <summary>Modalità di correzione della resistenza penetrometrica per l'efficienza dello strumento.</summary>
        Public Property MetCoefCe As Geo.SptCorrezioneCe
            Get
                Return m_usa_ce
            End Get
            Set(ByVal value As Geo.SptCorrezioneCe)
                m_usa_ce = value
            End Set
        End Property
        ''' <summary>Modalità di correzione della resistenza penetrometrica per la pressione alla quota di interesse.</summary>
        Public Property MetCoefCn As Geo.SptCorrezioneCn
            Get
                Return m_usa_cn
            End Get
            Set(ByVal value As Geo.SptCorrezioneCn)
                m_usa_cn = value
            End Set
        End Property

        ''' <summary>Restituisce il numero di coefficienti effettivamente in uso con questi dati di input.</summary>
        Public Function NumeroCoefficientiAttivi() As Integer
            ' Counts the choices that are not Nessuno, from 0 to 5; for example only Ce and Cn set
            ' gives 2. RelazioneMetodo uses a zero count to print the no-correction sentence.
            Dim na As Integer = 0
            If Me.m_usa_cb <> Geo.SptCorrezioneCb.Nessuno Then na += 1
            If Me.m_usa_cr <> Geo.SptCorrezioneCr.Nessuno Then na += 1
            If Me.m_usa_cs <> Geo.SptCorrezioneCs.Nessuno Then na += 1
            If Me.m_usa_ce <> Geo.SptCorrezioneCe.Nessuno Then na += 1
            If Me.m_usa_cn <> Geo.SptCorrezioneCn.Nessuno Then na += 1
            Return na
        End Function

        ''' <summary>Inserisce nella relazione descrizione del metodo.</summary>
        Public Sub RelazioneMetodo(ByVal orel As GeoInterpretazione.OpzRelazione)
            ' Writes a single paragraph. Each active coefficient starts on a new line with C and
            ' its subscript letter, followed by the method name from the matching Nome function,
            ' in the fixed order Cb, Cr, Cs, Ce, Cn.
            Dim p As New RelEParagrafo(orel.Relazione)
            If Me.NumeroCoefficientiAttivi > 0 Then
                p.Inserisci("La resistenza alla penetrazione N, viene modificata dai seguenti coefficienti:")
                If Me.m_usa_cb <> Geo.SptCorrezioneCb.Nessuno Then
                    p.ACapo()
                    p.Inserisci("C")
                    p.Inserisci("b", RelStileTes.RelPosTesto.Pedice)
                    p.Inserisci(", correzione per il diametro del foro, secondo ")
                    p.Inserisci(GeoInterpretazione.SptCorrezioneForoNome(Me.m_usa_cb))
                    p.Inserisci(".")
                End If
                If Me.m_usa_cr <> Geo.SptCorrezioneCr.Nessuno Then
                    p.ACapo()
                    p.Inserisci("C")
                    p.Inserisci("r", RelStileTes.RelPosTesto.Pedice)
                    p.Inserisci(", correzione per la lunghezza delle aste, secondo ")
                    p.Inserisci(GeoInterpretazione.SptCorrezioneAsteNome(Me.m_usa_cr))
                    p.Inserisci(".")
                End If
                If Me.m_usa_cs <> Geo.SptCorrezioneCs.Nessuno Then
                    p.ACapo()
                    p.Inserisci("C")
                    p.Inserisci("s", RelStileTes.RelPosTesto.Pedice)
                    p.Inserisci(", correzione per il tipo di campionatore, secondo ")
                    p.Inserisci(GeoInterpretazione.SptCorrezionePortacampioneNome(Me.m_usa_cs))
                    p.Inserisci(".")
                End If
                If Me.m_usa_ce <> Geo.SptCorrezioneCe.Nessuno Then
                    p.ACapo()
                    p.Inserisci("C")
                    p.Inserisci("e", RelStileTes.RelPosTesto.Pedice)
                    p.Inserisci(", correzione per il rapporto di energia dell'attrezzatura utilizzata, secondo ")
                    p.Inserisci(GeoInterpretazione.SptCorrezioneRendimentoNome(Me.m_usa_ce))
                    p.Inserisci(".")
                End If
                If Me.m_usa_cn <> Geo.SptCorrezioneCn.Nessuno Then
                    p.ACapo()
                    p.Inserisci("C")
                    p.Inserisci("n", RelStileTes.RelPosTesto.Pedice)
                    p.Inserisci(", correzione per la pressione del terreno sovrastante, secondo ")
                    p.Inserisci(GeoInterpretazione.SptCorrezionePressioneNome(Me.m_usa_cn))
                    p.Inserisci(".")
                End If
            Else
                p.Inserisci("La resistenza alla penetrazione N non viene modificata da alcun coefficiente.")
            End If
        End Sub

        ''' <summary>
        ''' MemberwiseClone copies five enum values, so the clone is independent of the original.
        ''' </summary>
        Private Function CloneI() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
        Public Function Clone() As OpzCalcoloSpt
            Return DirectCast(MemberwiseClone(), OpzCalcoloSpt)
        End Function

        ''' <summary>
        ''' Equal when all five correction choices match; Nothing or an object of another type gives
        ''' False.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not TypeOf obj Is OpzCalcoloSpt Then Return False
            Dim o As OpzCalcoloSpt = DirectCast(obj, OpzCalcoloSpt)
            If Me.m_usa_cb <> o.m_usa_cb Then Return False
            If Me.m_usa_cr <> o.m_usa_cr Then Return False
            If Me.m_usa_cs <> o.m_usa_cs Then Return False
            If Me.m_usa_ce <> o.m_usa_ce Then Return False
            If Me.m_usa_cn <> o.m_usa_cn Then Return False
            Return True
        End Function
        ''' <summary>
        ''' Nothing equals only Nothing; otherwise Equals decides, and the inequality operator is
        ''' its plain negation.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal a As OpzCalcoloSpt, ByVal b As OpzCalcoloSpt) As Boolean
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator
        Public Overloads Shared Operator <>(ByVal a As OpzCalcoloSpt, ByVal b As OpzCalcoloSpt) As Boolean
            Return Not a = b
        End Operator

        ''' <summary>
        ''' Same element pattern as OpzStatistica: the version attribute followed by the five
        ''' choices as integer attributes named usa_cb to usa_cn.
        ''' </summary>
        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("GeoInterpretazione.OpzCalcoloSpt", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("usa_cb", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_usa_cb)))
            wrt.WriteAttributeString("usa_cr", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_usa_cr)))
            wrt.WriteAttributeString("usa_cs", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_usa_cs)))
            wrt.WriteAttributeString("usa_ce", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_usa_ce)))
            wrt.WriteAttributeString("usa_cn", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_usa_cn)))
            wrt.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Reads the element written by ConvertiInXml with the same rules: version must be first
        ''' and equal to 1.0, attributes may appear in any order, missing ones keep their values,
        ''' and Skip at the end moves past the element.
        ''' </summary>
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            'Verifica preliminare
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoInterpretazione.OpzCalcoloSpt" Then Throw New ErrXmlConvNomeElementoException("GeoInterpretazione.OpzCalcoloSpt", rdr.LocalName)
            'Rilegge gli attributi
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoInterpretazione.OpzCalcoloSpt", "versione")
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoInterpretazione.OpzCalcoloSpt", rdr.Value)
            Do While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "usa_cb" : Me.m_usa_cb = CType(Xml.XmlConvert.ToInt32(rdr.Value), MideVan.Geo.SptCorrezioneCb)
                    Case "usa_cr" : Me.m_usa_cr = CType(Xml.XmlConvert.ToInt32(rdr.Value), MideVan.Geo.SptCorrezioneCr)
                    Case "usa_cs" : Me.m_usa_cs = CType(Xml.XmlConvert.ToInt32(rdr.Value), MideVan.Geo.SptCorrezioneCs)
                    Case "usa_ce" : Me.m_usa_ce = CType(Xml.XmlConvert.ToInt32(rdr.Value), MideVan.Geo.SptCorrezioneCe)
                    Case "usa_cn" : Me.m_usa_cn = CType(Xml.XmlConvert.ToInt32(rdr.Value), MideVan.Geo.SptCorrezioneCn)
                End Select
            Loop
            'Esce dal tag
            rdr.Skip()
        End Sub
        ''' <summary>
        ''' Qualified element name with an optional prefix; a Nothing or empty prefix returns the
        ''' bare name.
        ''' </summary>
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then Return "GeoInterpretazione.OpzCalcoloSpt"
            Return ns_prefix & ":" & "GeoInterpretazione.OpzCalcoloSpt"
        End Function

    End Class

    ''' <summary>Opzioni per calcoli geotecnici.</summary>
    <Serializable()> Public NotInheritable Class OpzCalcoloCpt : Implements ICloneable, IXmlConvertibile

        ''' <summary>
        ''' Piezometer position choice; it is stored, copied, compared and serialized, but no
        ''' calculation in this module reads it.
        ''' </summary>
        Private m_cptu_pfp As Geo.CptuPressione
        ''' <summary>
        ''' Decides whether CalcolaQc applies the area-ratio correction and which subscript TestoQc
        ''' prints.
        ''' </summary>
        Private m_cptu_cqt As Geo.CptuCorrezioneQc
        ''' <summary>
        ''' Decides whether CalcolaFs applies the sleeve-area correction and which subscript TestoFs
        ''' prints.
        ''' </summary>
        Private m_cptu_cft As Geo.CptuCorrezioneFs

        ''' <summary>Crea e inizializza (correzione con rapporto delle aree).</summary>
        Public Sub New()
            ' Defaults are the U2 position, qc corrected with the area ratio, and fs left
            ' uncorrected; for a fresh instance RelazioneMetodo therefore reports the corrected
            ' tip resistance.
            m_cptu_pfp = Geo.CptuPressione.U2
            m_cptu_cqt = Geo.CptuCorrezioneQc.U2RapportoAree
            m_cptu_cft = Geo.CptuCorrezioneFs.Nessuno
        End Sub

        ''' <summary>Crea per copia.</summary>
        Public Sub New(ByVal o As OpzCalcoloCpt)
            m_cptu_pfp = o.m_cptu_pfp
            m_cptu_cqt = o.m_cptu_cqt
            m_cptu_cft = o.m_cptu_cft
        End Sub

        ''' <summary>Posizione del piezometro in caso di piezocono.</summary>
        Public Property CptuPosizioneU As Geo.CptuPressione
            Get
                Return m_cptu_pfp
            End Get
            Set(ByVal value As Geo.CptuPressione)
                m_cptu_pfp = value
            End Set
        End Property
        ''' <summary>Modalità di correzione della resistenza alla punta qc del piezocono.</summary>
        Public Property MetCorrezioneQc As Geo.CptuCorrezioneQc
            Get
                Return m_cptu_cqt
            End Get
            Set(ByVal value As Geo.CptuCorrezioneQc)
                m_cptu_cqt = value
            End Set
        End Property
        ''' <summary>Modalità di correzione della resistenza laterale fs del piezocono.</summary>
        Public Property MetCorrezioneFs As Geo.CptuCorrezioneFs
            Get
                Return m_cptu_cft
            End Get
            Set(ByVal value As Geo.CptuCorrezioneFs)
                m_cptu_cft = value
            End Set
        End Property

        ''' <summary>Inserisce nella relazione descrizione del metodo.</summary>
        Public Sub RelazioneMetodo(ByVal orel As GeoInterpretazione.OpzRelazione)
            ' Only the qc choice affects the text; the fs correction and the piezometer position
            ' are not mentioned in the report.
            Dim p As New RelEParagrafo(orel.Relazione)
            If Me.m_cptu_cqt = Geo.CptuCorrezioneQc.U2RapportoAree Then
                p.Inserisci("La resistenza alla punta del piezocono viene corretta per considerare l'effetto della pressione interstiziale dietro al cono.")
            Else
                p.Inserisci("La resistenza alla punta non viene modificata da alcun coefficiente.")
            End If
        End Sub

        Private Function CloneI() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
        Public Function Clone() As OpzCalcoloCpt
            Return DirectCast(MemberwiseClone(), OpzCalcoloCpt)
        End Function

        ''' <summary>
        ''' Equal when all three choices match; Nothing or an object of another type gives False.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not TypeOf obj Is OpzCalcoloCpt Then Return False
            Dim o As OpzCalcoloCpt = DirectCast(obj, OpzCalcoloCpt)
            If Me.m_cptu_pfp <> o.m_cptu_pfp Then Return False
            If Me.m_cptu_cqt <> o.m_cptu_cqt Then Return False
            If Me.m_cptu_cft <> o.m_cptu_cft Then Return False
            Return True
        End Function
        Public Overloads Shared Operator =(ByVal a As OpzCalcoloCpt, ByVal b As OpzCalcoloCpt) As Boolean
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator
        Public Overloads Shared Operator <>(ByVal a As OpzCalcoloCpt, ByVal b As OpzCalcoloCpt) As Boolean
            Return Not a = b
        End Operator

        ''' <summary>
        ''' Writes the three choices as integer attributes cptu_pfp, cptu_cqt and cptu_cft after the
        ''' version attribute.
        ''' </summary>
        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("GeoInterpretazione.OpzCalcoloCpt", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("cptu_pfp", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_cptu_pfp)))
            wrt.WriteAttributeString("cptu_cqt", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_cptu_cqt)))
            wrt.WriteAttributeString("cptu_cft", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_cptu_cft)))
            wrt.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Same reading rules as the other option classes: version 1.0 first, attributes by name in
        ''' any order, then Skip to leave the element.
        ''' </summary>
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            'Verifica preliminare
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoInterpretazione.OpzCalcoloCpt" Then Throw New ErrXmlConvNomeElementoException("GeoInterpretazione.OpzCalcoloCpt", rdr.LocalName)
            'Rilegge gli attributi
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoInterpretazione.OpzCalcoloCpt", "versione")
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoInterpretazione.OpzCalcoloCpt", rdr.Value)
            Do While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "cptu_pfp" : Me.m_cptu_pfp = CType(Xml.XmlConvert.ToInt32(rdr.Value), MideVan.Geo.CptuPressione)
                    Case "cptu_cqt" : Me.m_cptu_cqt = CType(Xml.XmlConvert.ToInt32(rdr.Value), MideVan.Geo.CptuCorrezioneQc)
                    Case "cptu_cft" : Me.m_cptu_cft = CType(Xml.XmlConvert.ToInt32(rdr.Value), MideVan.Geo.CptuCorrezioneFs)
                End Select
            Loop
            'Esce dal tag
            rdr.Skip()
        End Sub
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then Return "GeoInterpretazione.OpzCalcoloCpt"
            Return ns_prefix & ":" & "GeoInterpretazione.OpzCalcoloCpt"
        End Function

    End Class

    ''' <summary>Opzioni per calcoli geotecnici.</summary>
    <Serializable()> Public NotInheritable Class OpzCalcolo : Implements ICloneable, IXmlConvertibile

        ''' <summary>
        ''' Each OpzCalcolo owns one instance of each sub-option; the copy constructor and Clone
        ''' build new sub-objects, so edits to a clone do not reach the original.
        ''' </summary>
        Private m_sta As OpzStatistica
        Private m_spt As OpzCalcoloSpt
        Private m_cpt As OpzCalcoloCpt
        ''' <summary>
        ''' Value-choice settings: stored, copied, compared and serialized here, but not read by any
        ''' calculation in this module. The defaults are Medio for the correlation choice and
        ''' PiuSevero for the test choice.
        ''' </summary>
        Private m_msv_cor As MetodoSceltaValore
        Private m_msv_pro As MetodoSceltaValore

        ''' <summary>Inizializza.</summary>
        Public Sub New()
            m_sta = New OpzStatistica()
            m_spt = New OpzCalcoloSpt()
            m_cpt = New OpzCalcoloCpt()
            m_msv_cor = MetodoSceltaValore.Medio
            m_msv_pro = MetodoSceltaValore.PiuSevero
        End Sub
        ''' <summary>Crea per copia.</summary>
        Public Sub New(ByVal o As OpzCalcolo)
            ' Deep copy through each sub-option's copy constructor; Nothing for o, or for any of
            ' its sub-options, throws NullReferenceException.
            m_sta = New OpzStatistica(o.m_sta)
            m_spt = New OpzCalcoloSpt(o.m_spt)
            m_cpt = New OpzCalcoloCpt(o.m_cpt)
            m_msv_cor = o.m_msv_cor
            m_msv_pro = o.m_msv_pro
        End Sub

        ''' <summary>
        ''' The setter stores the given instance as is, so the caller and this object share it
        ''' afterwards; a Nothing here makes ConvertiInXml throw when it calls the sub-option.
        ''' </summary>
        Public Property OpzioniStatistica As OpzStatistica
            Get
                Return m_sta
            End Get
            Set(ByVal value As OpzStatistica)
                m_sta = value
            End Set
        End Property
        Public Property OpzioniSpt As OpzCalcoloSpt
            Get
                Return m_spt
            End Get
            Set(ByVal value As OpzCalcoloSpt)
                m_spt = value
            End Set
        End Property
        Public Property OpzioniCpt As OpzCalcoloCpt
            Get
                Return m_cpt
            End Get
            Set(ByVal value As OpzCalcoloCpt)
                m_cpt = value
            End Set
        End Property

        Public Property SceltaCorrelazione As MetodoSceltaValore
            Get
                Return m_msv_cor
            End Get
            Set(ByVal value As MetodoSceltaValore)
                m_msv_cor = value
            End Set
        End Property
        Public Property SceltaProva As MetodoSceltaValore
            Get
                Return m_msv_pro
            End Get
            Set(ByVal value As MetodoSceltaValore)
                m_msv_pro = value
            End Set
        End Property

        Private Function CloneI() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
        Public Function Clone() As OpzCalcolo
            ' Uses the copy constructor rather than MemberwiseClone, because a memberwise copy
            ' would share the three sub-option objects.
            Return New OpzCalcolo(Me)
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            If Not TypeOf obj Is OpzCalcolo Then Return False
            Dim o As OpzCalcolo = DirectCast(obj, OpzCalcolo)
            ' Object.Equals treats two Nothing sub-options as equal and a single Nothing as
            ' unequal, then calls the sub-option's overridden Equals.
            If Not Object.Equals(Me.m_sta, o.m_sta) Then Return False
            If Not Object.Equals(Me.m_spt, o.m_spt) Then Return False
            If Not Object.Equals(Me.m_cpt, o.m_cpt) Then Return False
            If Me.m_msv_cor <> o.m_msv_cor Then Return False
            If Me.m_msv_pro <> o.m_msv_pro Then Return False
            Return True
        End Function
        ''' <summary>
        ''' Nothing equals only Nothing; otherwise Equals decides, including the deep comparison of
        ''' sub-options.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal a As OpzCalcolo, ByVal b As OpzCalcolo) As Boolean
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator
        Public Overloads Shared Operator <>(ByVal a As OpzCalcolo, ByVal b As OpzCalcolo) As Boolean
            Return Not a = b
        End Operator

        ''' <summary>
        ''' Attributes must be written before the child elements; the three sub-options follow in
        ''' the fixed order statistics, SPT, CPT, which ConvertiDaXml relies on.
        ''' </summary>
        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
            wrt.WriteStartElement("GeoInterpretazione.OpzCalcolo", ns_uri)
            wrt.WriteAttributeString("versione", ns_uri, "1.0")
            wrt.WriteAttributeString("msv_cor", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_msv_cor)))
            wrt.WriteAttributeString("msv_pro", ns_uri, Xml.XmlConvert.ToString(CInt(Me.m_msv_pro)))
            Me.m_sta.ConvertiInXml(wrt, ns_uri)
            Me.m_spt.ConvertiInXml(wrt, ns_uri)
            Me.m_cpt.ConvertiInXml(wrt, ns_uri)
            wrt.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Parses its own attributes, then expects the three child elements in the order written by
        ''' ConvertiInXml. If the content ends early, reading stops and the sub-options not yet
        ''' reached keep their current values.
        ''' </summary>
        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            'Verifica preliminare
            If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoInterpretazione.OpzCalcolo" Then Throw New ErrXmlConvNomeElementoException("GeoInterpretazione.OpzCalcolo", rdr.LocalName)
            'Rilegge gli attributi
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoInterpretazione.OpzCalcolo", "versione")
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoInterpretazione.OpzCalcolo", rdr.Value)
            Do While rdr.MoveToNextAttribute
                Select Case rdr.LocalName
                    Case "msv_cor" : Me.m_msv_cor = CType(Xml.XmlConvert.ToInt32(rdr.Value), MideVan.GeoInterpretazione.MetodoSceltaValore)
                    Case "msv_pro" : Me.m_msv_pro = CType(Xml.XmlConvert.ToInt32(rdr.Value), MideVan.GeoInterpretazione.MetodoSceltaValore)
                End Select
            Loop
            'Legge e analizza il contenuto del tag
            Dim d As Integer
            ' Returns from the attributes to the element, records its depth d and steps into the
            ' content; a depth not greater than d afterwards means the element had no content.
            rdr.MoveToElement() : d = rdr.Depth : rdr.Read()
            If rdr.Depth <= d Then Exit Sub
            ' Skips whitespace, comments and other non-element nodes before each child; reaching
            ' depth d or less means the parent closed, so the method returns without reading the
            ' remaining children.
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= d Then Exit Sub
            Loop
            ' Each child's ConvertiDaXml checks its own element name and throws if the order
            ' differs; its final Skip leaves the reader on the node after the child.
            Me.m_sta.ConvertiDaXml(rdr, ns_uri)
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= d Then Exit Sub
            Loop
            Me.m_spt.ConvertiDaXml(rdr, ns_uri)
            Do While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= d Then Exit Sub
            Loop
            Me.m_cpt.ConvertiDaXml(rdr, ns_uri)
            ' Hands the recorded depth to XmlConv.XmlEsciDaElemento to leave the OpzCalcolo
            ' element.
            XmlConv.XmlEsciDaElemento(rdr, d)
        End Sub
        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            If String.IsNullOrEmpty(ns_prefix) Then Return "GeoInterpretazione.OpzCalcolo"
            Return ns_prefix & ":" & "GeoInterpretazione.OpzCalcolo"
        End Function

    End Class

#End Region

#Region "Resistenza"

    ''' <summary>
    ''' Table lookup: ts 0 to 3 give fixed angles of 30, 34, 33 and 38; any other ts returns 0,
    ''' which DrFiBolton86 checks for and passes on as 0.
    ''' </summary>
    Public Function FiCvStroud88(ByVal ts As Integer) As Double
        Select Case ts
            Case 0 : Return 30.0R
            Case 1 : Return 34.0R
            Case 2 : Return 33.0R
            Case 3 : Return 38.0R
            Case Else : Return 0.0R
        End Select
    End Function

    ''' <summary>
    ''' Linear in dr with intercept and slope chosen by ts; ts 0 with dr 50 gives 28 + 0.14·50 = 35.
    ''' Any other ts returns 0.
    ''' </summary>
    Public Function DrFiSchmertmann78(ByVal dr As Double, ByVal ts As Integer) As Double
        Select Case ts
            Case 0 : Return 28.0R + 0.14R * dr
            Case 1 : Return 31.5R + 0.115R * dr
            Case 2 : Return 34.5R + 0.1R * dr
            Case 3 : Return 38.0R + 0.08R * dr
            Case Else : Return 0.0R
        End Select
    End Function

    ''' <summary>
    ''' Stress arrives in bar and is multiplied by 100 to kPa. Seven reference curves are evaluated
    ''' at dr, each a line of angle against dr through two points, and the stress then picks two
    ''' neighbouring curves to interpolate between.
    ''' </summary>
    Public Function DrFiKleven86(ByVal dr As Double, ByVal sig1v0 As Double) As Double
        'Tensione
        sig1v0 *= 100.0R
        ' The first curve passes through (40, 34) and (100, 48); the other six pass through dr 60
        ' and dr 100, with angles that fall from one curve to the next.
        Dim fi40OCR01 As Double = Mat.InterpolaLin(dr, 40.0R, 34.0R, 100.0R, 48.0R)
        Dim fi60OCR01 As Double = Mat.InterpolaLin(dr, 60.0R, 37.5R, 100.0R, 46.0R)
        Dim fi60OCR02 As Double = Mat.InterpolaLin(dr, 60.0R, 37.0R, 100.0R, 45.0R)
        Dim fi60OCR04 As Double = Mat.InterpolaLin(dr, 60.0R, 36.0R, 100.0R, 44.0R)
        Dim fi60OCR08 As Double = Mat.InterpolaLin(dr, 60.0R, 35.0R, 100.0R, 43.0R)
        Dim fi60OCR16 As Double = Mat.InterpolaLin(dr, 60.0R, 34.0R, 100.0R, 42.0R)
        Dim fi60OCR32 As Double = Mat.InterpolaLin(dr, 60.0R, 33.0R, 100.0R, 41.0R)
        If sig1v0 <= 10.0R Then Return fi40OCR01
        ' Up to 10 kPa the first curve is returned as is; above that, stress breakpoints double
        ' from 25 to 800 kPa and the angle is interpolated on stress between the two curves at the
        ' current dr. Each band ends on the value the next one starts from, and above 800 kPa the
        ' last curve is held.
        If sig1v0 <= 25.0R Then Return Mat.InterpolaLin(sig1v0, 10.0R, fi40OCR01, 25.0R, fi60OCR01)
        If sig1v0 <= 50.0R Then Return Mat.InterpolaLin(sig1v0, 25.0R, fi60OCR01, 50.0R, fi60OCR02)
        If sig1v0 <= 100.0R Then Return Mat.InterpolaLin(sig1v0, 50.0R, fi60OCR02, 100.0R, fi60OCR04)
        If sig1v0 <= 200.0R Then Return Mat.InterpolaLin(sig1v0, 100.0R, fi60OCR04, 200.0R, fi60OCR08)
        If sig1v0 <= 400.0R Then Return Mat.InterpolaLin(sig1v0, 200.0R, fi60OCR08, 400.0R, fi60OCR16)
        If sig1v0 <= 800.0R Then Return Mat.InterpolaLin(sig1v0, 400.0R, fi60OCR16, 800.0R, fi60OCR32)
        Return fi60OCR32
    End Function

    ''' <summary>
    ''' Converts stress from bar to kPa, takes the base angle from FiCvStroud88 and adds a term
    ''' kp·IR capped at 12. IR = dr·(10 − ln(1.4·σ)) − 1 uses the natural logarithm; there is no
    ''' lower cap, so a negative IR lowers the result below ficv.
    ''' </summary>
    Public Function DrFiBolton86(ByVal dr As Double, ByVal sig1ff As Double, ByVal ts_ficv As Integer, ByVal tp As Integer) As Double
        sig1ff = UMis.ConvertiPressione(sig1ff, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloPascal)
        Dim ficv As Double = FiCvStroud88(ts_ficv)
        If ficv <= 0.0R Then Return 0.0R
        'Parametri
        Dim kp As Double = 0.0R
        ' tp 0 gives kp 3 and tp 1 gives kp 5; any other tp returns 0, as does an unsupported
        ' ts_ficv.
        Select Case tp
            Case 0 : kp = 3.0R
            Case 1 : kp = 5.0R
            Case Else : Return 0.0R
        End Select
        ' Worked example: σ = 1 bar gives 100 kPa and fin100 = 140; ln 140 ≈ 4.94, so dr 0.8 gives
        ' IR ≈ 0.8·5.06 − 1 = 3.05. With kp 3 the term is 9.15, below the cap, and ts_ficv 0 adds
        ' 30 for about 39.2.
        Dim fin100 As Double = 1.4R * sig1ff
        Dim IR As Double = dr * (10.0R - Log(fin100)) - 1.0R
        Dim fip100 As Double = Min(kp * IR, 12.0R)
        Return ficv + fip100
    End Function

#End Region

#Region "Correlazioni SPT"

#Region "Coefficienti di correzione"

#Region "Correzione per il foro (Cb)"

    ''' <summary>Fornisce il valore medio del coefficiente Cb secondo la proposta di Skempton 1986.</summary>
    ''' <param name="dp">Diametro effettivo del foro (in cm)</param>
    Public Function SptCorrezioneForoSkempton86(ByVal dp As Double) As Double
        ' Diameter in cm: 1.0 up to 11.5, interpolated to 1.05 at 15 and to 1.15 at 20, constant
        ' 1.15 beyond. Adjacent bands share their end values, so exactly 15 gives 1.05 from either
        ' side.
        If dp <= 11.5R Then
            Return 1.0R
        ElseIf dp <= 15.0R Then
            Return Mat.InterpolaLin(dp, 11.5R, 1.0R, 15.0R, 1.05R)
        ElseIf dp <= 20.0R Then
            Return Mat.InterpolaLin(dp, 15.0R, 1.05R, 20.0R, 1.15R)
        Else
            Return 1.15R
        End If
    End Function

    ''' <summary>Restituisce il nome del metodo usato.</summary>
    Public Function SptCorrezioneForoNome(ByVal m As Geo.SptCorrezioneCb) As String
        ' Label written into the report by OpzCalcoloSpt.RelazioneMetodo; values other than
        ' Skempton86 get an empty string.
        Select Case m
            Case Geo.SptCorrezioneCb.Skempton86 : Return "Skempton 1986"
            Case Else : Return String.Empty
        End Select
    End Function

#End Region

#Region "Correzione per le aste (Cr)"

    ''' <summary>Fornisce il valore del coefficiente Cr secondo la proposta di Skempton 1986.</summary>
    ''' <param name="la">Lunghezza delle aste (in cm)</param>
    Public Function SptCorrezioneAsteSkempton86(ByVal la As Double) As Double
        ' Step function of rod length in cm, not interpolated: up to 400 gives 0.75, up to 600
        ' gives 0.85, up to 1000 gives 0.95, longer gives 1.0; 500 cm gives 0.85.
        ' CalcolaCoefficientiCorrezione passes ZCampagna − z floored at 0, so a reading at or
        ' above ground level gets 0.75.
        If la <= 400.0R Then
            Return 0.75R
        ElseIf la <= 600.0R Then
            Return 0.85R
        ElseIf la <= 1000.0R Then
            Return 0.95R
        Else
            Return 1.0R
        End If
    End Function

    ''' <summary>Restituisce il nome del metodo usato.</summary>
    Public Function SptCorrezioneAsteNome(ByVal m As Geo.SptCorrezioneCr) As String
        ' Report label for the rod correction; only Skempton86 has a name.
        Select Case m
            Case Geo.SptCorrezioneCr.Skempton86 : Return "Skempton 1986"
            Case Else : Return String.Empty
        End Select
    End Function

#End Region

#Region "Correzione per campionatore (Cs)"

    ''' <summary>Fornisce il valore del coefficiente Cs secondo la proposta di Skempton 1986.</summary>
    ''' <param name="tc">Tipo di campionatore in uso (0 = campionatore standard, 1 = campionatore senza portacampione)</param>
    ''' <param name="c_min_max">Numero adimensionale compreso tra 0 e 1, utilizzato per tenere conto dell'incertezza nella scelta del coefficiente</param>
    Public Function SptCorrezionePortacampioneSkempton86(ByVal tc As Integer, Optional ByVal c_min_max As Double = 0.5R) As Double
        ' tc 1 returns 1.1 + 0.2·c_min_max, from 1.1 at 0 through 1.2 at the default 0.5 to 1.3 at
        ' 1; c_min_max is not clamped. Every other tc returns 1.0.
        If tc = 1 Then
            Return 1.1R + (0.2R) * c_min_max
        Else
            Return 1.0R
        End If
    End Function

    ''' <summary>Restituisce il nome del metodo usato.</summary>
    Public Function SptCorrezionePortacampioneNome(ByVal m As Geo.SptCorrezioneCs) As String
        ' Report label for the sampler correction; only Skempton86 has a name.
        Select Case m
            Case Geo.SptCorrezioneCs.Skempton86 : Return "Skempton 1986"
            Case Else : Return String.Empty
        End Select
    End Function

#End Region

#Region "Correzione per efficienza strumento (Ce)"

    ''' <summary>Fornisce il valore del coefficiente Ce secondo la proposta di Schmertmann 1979.</summary>
    ''' <param name="era">Efficienza del martello utilizzato (in percentuale)</param>
    ''' <param name="erb">Efficienza di riferimento da utilizzare per la correzione (in percentuale)</param>
    Public Function SptCorrezioneRendimentoSchmertmann79(ByVal era As Double, Optional ByVal erb As Double = 60.0R) As Double
        ' Ratio of actual to reference efficiency; 45% against the default 60% gives 0.75.
        ' CalcolaN78 and CalcolaN178 pass 78 as the reference, so 60% there gives about 0.77.
        Return era / erb
    End Function

    ''' <summary>Restituisce il nome del metodo usato.</summary>
    Public Function SptCorrezioneRendimentoNome(ByVal m As Geo.SptCorrezioneCe) As String
        ' Report label for the efficiency correction; only Schmertmann79 has a name.
        Select Case m
            Case Geo.SptCorrezioneCe.Schmertmann79 : Return "Schmertmann 1979"
            Case Else : Return String.Empty
        End Select
    End Function

#End Region

#Region "Correzione per pressione operativa (Cn)"

    ''' <summary>Fornisce il valore del coefficiente Cn secondo la proposta di Liao e Whitman 1986.</summary>
    ''' <param name="sig1v0">Tensione verticale geostatica vigente al momento e alla profondità della prova (in bar)</param>
    ''' <remarks>
    ''' C. Liao e R. Whitman, 1986, Overburden correction factors for SPT in sand, ASCE J Geotech Eng Div, 112(3), 373-377.
    ''' </remarks>
    Public Function SptCorrezionePressioneLiaoWhitman86(ByVal sig1v0 As Double) As Double
        ' Stress in bar: Cn = √(1/σ) capped at 2, so any stress up to 0.25 bar gives 2 and 4 bar
        ' gives 0.5. Zero stress makes 1/σ positive infinity in Double arithmetic, which the cap
        ' also turns into 2.
        Dim cn As Double = Sqrt(1.0R / sig1v0)
        Return Min(cn, 2.0R)
    End Function

    ''' <summary>Fornisce il valore del coefficiente Cn secondo la proposta di Skempton 1986.</summary>
    ''' <param name="sig1v0">Tensione verticale geostatica vigente al momento e alla profondità della prova (in bar)</param>
    ''' <param name="asub">Coefficiente idoneo a tenere conto del tipo di terreno (1 per le sabbie e 2 per le ghiaie)</param>
    Public Function SptCorrezionePressioneSkempton86(ByVal sig1v0 As Double, ByVal asub As Double) As Double
        ' Cn = (a + 1)/(a + σ) with σ in bar, since the division by 1.0 leaves it unchanged,
        ' capped at 2. With a = 1 and σ = 1 the factor is 1; with a = 2 and σ = 0.5 it is 3/2.5 =
        ' 1.2; at σ = 0 it is (a + 1)/a, 1.5 for a = 2.
        Dim cn As Double = (asub + 1.0R) / (asub + sig1v0 / 1.0R)
        Return Min(cn, 2.0R)
    End Function

    ''' <summary>Restituisce il nome del metodo usato.</summary>
    Public Function SptCorrezionePressioneNome(ByVal m As Geo.SptCorrezioneCn) As String
        ' Report label for the pressure correction; only LiaoWhitman86 and Skempton86 have names.
        Select Case m
            Case Geo.SptCorrezioneCn.LiaoWhitman86 : Return "Liao e Whitman 1986"
            Case Geo.SptCorrezioneCn.Skempton86 : Return "Skempton 1986"
            Case Else : Return String.Empty
        End Select
    End Function

#End Region

#End Region

#Region "Correlazioni per Dr o per ID"

    ''' <summary>Restituisce il nome della correlazione.</summary>
    Public Function SptDrNome(ByVal cor As Geo.SptCorrelazioneDr) As String
        ' Display name used in report text; values not listed give an empty string.
        Select Case cor
            Case Geo.SptCorrelazioneDr.GibbsHoltz57 : Return "Gibbs Holtz 1957"
            Case Geo.SptCorrelazioneDr.Meyerhof57 : Return "Meyerhof 1957"
            Case Geo.SptCorrelazioneDr.Bazaraa67 : Return "Bazaraa 1967"
            Case Geo.SptCorrelazioneDr.Skempton86 : Return "Skempton 1986"
            Case Geo.SptCorrelazioneDr.CubrinowskiIshiara98 : Return "Cubrinowski Ishiara 1998"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Restituisce il simbolo della correlazione.</summary>
    Public Function SptDrSimbolo(ByVal cor As Geo.SptCorrelazioneDr) As String
        ' Short key for each Dr correlation; values not listed give an empty string.
        Select Case cor
            Case Geo.SptCorrelazioneDr.GibbsHoltz57 : Return "gh57"
            Case Geo.SptCorrelazioneDr.Meyerhof57 : Return "my57"
            Case Geo.SptCorrelazioneDr.Bazaraa67 : Return "bz67"
            Case Geo.SptCorrelazioneDr.Skempton86 : Return "sk86"
            Case Geo.SptCorrelazioneDr.CubrinowskiIshiara98 : Return "ci98"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Inserisce nella relazione descrizione della correlazione.</summary>
    Public Sub SptDrDescrizione(ByVal cor As Geo.SptCorrelazioneDr, ByVal rel As IRelInsTesti)
        ' Dispatches to the matching text writer; a value not listed writes nothing.
        Select Case cor
            Case Geo.SptCorrelazioneDr.GibbsHoltz57 : Call TestoSptDrGibbsHoltz57(rel)
            Case Geo.SptCorrelazioneDr.Meyerhof57 : Call TestoSptDrMeyerhof57(rel)
            Case Geo.SptCorrelazioneDr.Bazaraa67 : Call TestoSptDrBazaraa67(rel)
            Case Geo.SptCorrelazioneDr.Skempton86 : Call TestoSptDrSkempton86(rel)
            Case Geo.SptCorrelazioneDr.CubrinowskiIshiara98 : Call TestoSptDrCubrinowskiIshiara98(rel)
        End Select
    End Sub
    'Gibbs e Holtz (1957): Dr (%) da Nspt e tensione verticale efficace.
    Public Function SptDrGibbsHoltz57(ByVal Nspt As Double, ByVal sigv0 As Double) As Double
        ' Converts bar to t/m², about 10.2 per bar, builds the quadratic mln of stress, then dr =
        ' 1.5·(N/mln)^0.222 − 0.6 as a fraction clamped to [0, 1] and returned in percent. With σ
        ' = 0, mln = 14, so N = 14 gives 1.5 − 0.6 = 0.9, that is 90%.
        sigv0 = UMis.ConvertiPressione(sigv0, UMis.UnitaPressione.Bar, UMis.UnitaPressione.TonnellataForzaAlMetro2)
        Dim dr As Double
        Dim mln As Double = 0.0065R * sigv0 * sigv0 + 1.68R * sigv0 + 14.0R
        dr = 1.5R * ((Nspt / mln) ^ 0.222R) - 0.6R
        dr = Max(dr, 0.0R)
        dr = Min(dr, 1.0R)
        Return dr * 100.0R
    End Function
    ''' <summary>
    ''' The two insertions continue one run of text, so the second fragment follows directly after
    ''' the N that ends the first.
    ''' </summary>
    Public Sub TestoSptDrGibbsHoltz57(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Gibbs e Holtz (1957), fra i primi a studiare sperimentalmente la relazione tra N e densità relativa. Utilizza N")
        rel.Inserisci(" e la tensione verticale efficace geostatica. Valido per sabbie da fini a grossolane pulite, in depositi normalmente consolidati. Il risultato è sovrastimato nelle ghiaie, e sottostimato nei limi.")
    End Sub
    'Meyerhof (1957): Dr (%) da Nspt e tensione verticale efficace.
    Public Function SptDrMeyerhof57(ByVal Nspt As Double, ByVal sig1v0 As Double) As Double
        ' Converts bar to kgf/cm², then dr = 0.21·√(N/(σ + 0.7)), clamped to [0, 1] and returned
        ' in percent. For σ = 0.3 kgf/cm² the denominator is 1, so N = 16 gives 0.84, that is 84%,
        ' and N = 25 exceeds 1 and returns 100.
        sig1v0 = UMis.ConvertiPressione(sig1v0, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
        Dim dr As Double = 0.21R * Sqrt(Nspt / (sig1v0 + 0.7R))
        dr = Max(dr, 0.0R)
        dr = Min(dr, 1.0R)
        Return dr * 100.0R
    End Function
    Public Sub TestoSptDrMeyerhof57(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Meyerhof (1957), in base a prove di laboratorio. Utilizza N")
        rel.Inserisci(" e la tensione verticale efficace geostatica. Valido per sabbie da fini a grossolane pulite, in depositi normalmente consolidati.")
    End Sub
    'Bazaraa (1967): Dr (%) da Nspt e tensione verticale efficace.
    Public Function SptDrBazaraa67(ByVal Nspt As Double, ByVal sig1v0 As Double) As Double
        ' Table method: three stress rows, at 0, 75 and 300 after multiplying bar by 100, each
        ' give five N values for dr 0, 40, 60, 80 and 100. Stress and N are clamped, the five N
        ' values are interpolated on stress, and dr is then interpolated linearly between the two
        ' N values that bracket the reading.
        Dim tabn_s1v_dr(2, 4) As Double
        Dim tabn_dr(4) As Double
        ' The array is passed ByVal, but arrays are reference types, so the filler writes straight
        ' into this local table.
        SptDrBazaraa67_tabn(tabn_s1v_dr)
        Dim s1v0 As Double = sig1v0 * 100.0R
        ' The clamps keep the lookup inside the table, stress 0 to 300 and N 0 to 80; readings
        ' outside are treated as the nearest edge.
        If s1v0 < 0.0R Then s1v0 = 0.0R
        If s1v0 > 300.0R Then s1v0 = 300.0R
        Dim n As Double = Nspt
        If n < 0.0R Then n = 0.0R
        If n > 80.0R Then n = 80.0R
        ' Below 75 each column is interpolated between rows 0 and 1 over a span of 75, otherwise
        ' between rows 1 and 2 over 225. At exactly 75 the second formula gives row 1 unchanged:
        ' 0, 13, 29, 53, 80.
        If s1v0 < 75.0R Then
            tabn_dr(0) = tabn_s1v_dr(0, 0) + (tabn_s1v_dr(1, 0) - tabn_s1v_dr(0, 0)) * s1v0 / 75.0R
            tabn_dr(1) = tabn_s1v_dr(0, 1) + (tabn_s1v_dr(1, 1) - tabn_s1v_dr(0, 1)) * s1v0 / 75.0R
            tabn_dr(2) = tabn_s1v_dr(0, 2) + (tabn_s1v_dr(1, 2) - tabn_s1v_dr(0, 2)) * s1v0 / 75.0R
            tabn_dr(3) = tabn_s1v_dr(0, 3) + (tabn_s1v_dr(1, 3) - tabn_s1v_dr(0, 3)) * s1v0 / 75.0R
            tabn_dr(4) = tabn_s1v_dr(0, 4) + (tabn_s1v_dr(1, 4) - tabn_s1v_dr(0, 4)) * s1v0 / 75.0R
        Else
            tabn_dr(0) = tabn_s1v_dr(1, 0) + (tabn_s1v_dr(2, 0) - tabn_s1v_dr(1, 0)) * (s1v0 - 75.0R) / 225.0R
            tabn_dr(1) = tabn_s1v_dr(1, 1) + (tabn_s1v_dr(2, 1) - tabn_s1v_dr(1, 1)) * (s1v0 - 75.0R) / 225.0R
            tabn_dr(2) = tabn_s1v_dr(1, 2) + (tabn_s1v_dr(2, 2) - tabn_s1v_dr(1, 2)) * (s1v0 - 75.0R) / 225.0R
            tabn_dr(3) = tabn_s1v_dr(1, 3) + (tabn_s1v_dr(2, 3) - tabn_s1v_dr(1, 3)) * (s1v0 - 75.0R) / 225.0R
            tabn_dr(4) = tabn_s1v_dr(1, 4) + (tabn_s1v_dr(2, 4) - tabn_s1v_dr(1, 4)) * (s1v0 - 75.0R) / 225.0R
        End If
        Dim idr0, idr1 As Integer
        Dim dr0, dr1 As Double
        ' Picks the bracket from the interpolated N values; N below the second column uses column
        ' 0, which is 0 in every row. At stress 75, N = 21 lies between 13 and 29, so dr = 40 +
        ' (21 − 13)·20/16 = 50.
        If n < tabn_dr(1) Then
            idr0 = 0 : idr1 = 1 : dr0 = 0.0R : dr1 = 40.0R
        ElseIf n < tabn_dr(2) Then
            idr0 = 1 : idr1 = 2 : dr0 = 40.0R : dr1 = 60.0R
        ElseIf n < tabn_dr(3) Then
            idr0 = 2 : idr1 = 3 : dr0 = 60.0R : dr1 = 80.0R
        Else
            idr0 = 3 : idr1 = 4 : dr0 = 80.0R : dr1 = 100.0R
        End If
        ' Every row increases from left to right, so each bracket width is positive; the final
        ' clamp keeps the result within 0 to 100 when N lies beyond the last column at low stress.
        Dim dr As Double = dr0 + (n - tabn_dr(idr0)) * (dr1 - dr0) / (tabn_dr(idr1) - tabn_dr(idr0))
        dr = Max(dr, 0.0R)
        dr = Min(dr, 100.0R)
        Return dr
    End Function
    ''' <summary>
    ''' Fills the 3×5 table: rows are the stress levels 0, 75 and 300 used above, and columns are
    ''' the N values matching dr 0, 40, 60, 80 and 100.
    ''' </summary>
    Private Sub SptDrBazaraa67_tabn(ByVal tabn_s1v_dr(,) As Double)
        tabn_s1v_dr(0, 0) = 0.0R : tabn_s1v_dr(0, 1) = 3.0R : tabn_s1v_dr(0, 2) = 7.0R : tabn_s1v_dr(0, 3) = 13.0R : tabn_s1v_dr(0, 4) = 22.0R
        tabn_s1v_dr(1, 0) = 0.0R : tabn_s1v_dr(1, 1) = 13.0R : tabn_s1v_dr(1, 2) = 29.0R : tabn_s1v_dr(1, 3) = 53.0R : tabn_s1v_dr(1, 4) = 80.0R
        tabn_s1v_dr(2, 0) = 0.0R : tabn_s1v_dr(2, 1) = 20.0R : tabn_s1v_dr(2, 2) = 46.0R : tabn_s1v_dr(2, 3) = 80.0R : tabn_s1v_dr(2, 4) = 81.0R
    End Sub
    Public Sub TestoSptDrBazaraa67(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Bazaraa (1967), considerando le condizioni che si ottengono in sito. Utilizza N")
        rel.Inserisci(" e la tensione verticale efficace geostatica. Valido per sabbie da fini a grossolane pulite, in depositi normalmente consolidati e sovraconsolidati.")
    End Sub
    'Skempton (1986): Dr (%) da (N1)60.
    Public Function SptDrSkempton86(ByVal N1_60 As Double) As Double
        ' dr = √(N/60) as a fraction, clamped to [0, 1] and returned in percent; N = 15 gives 0.5,
        ' that is 50%, and N = 60 or more gives 100.
        Dim dr As Double
        dr = Sqrt(N1_60 / 60.0R)
        dr = Max(dr, 0.0R)
        dr = Min(dr, 1.0R)
        Return dr * 100.0R
    End Function
    'Skempton (1986): Dr (%) da Nspt corretto per l'effetto della tensione verticale.
    Public Function SptDrSkempton86(ByVal Nspt As Double, ByVal sig1v0 As Double, ByVal asub As Double) As Double
        ' Normalises the raw N with the Skempton Cn only, with no energy correction, and feeds the
        ' product to the single-argument overload; with σ = 1 bar and asub 1, Cn = 1 and N = 15
        ' still gives 50%.
        Dim Cn As Double = SptCorrezionePressioneSkempton86(sig1v0, asub)
        Dim N1_60 As Double = Cn * Nspt
        Return SptDrSkempton86(N1_60)
    End Function
    ''' <summary>
    ''' Builds (N1)60 from separate insertions of text and subscripts, so the parentheses and
    ''' subscripts render in call order.
    ''' </summary>
    Public Sub TestoSptDrSkempton86(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Skempton (1986). Utilizza (N")
        rel.Inserisci("1", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(")")
        rel.Inserisci("60", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(". Valido per le sabbie normalconsolidate, da fini a grossolane, in depositi normalmente consolidati. Il risultato è sovrastimato nelle ghiaie, e sottostimato nei limi.")
    End Sub
    'Cubrinowski e Ishiara (1998): Dr (%) da N78, tensione verticale efficace geostatica e diametro medio D50.
    Public Function SptDrCubrinowskiIshiara98(ByVal N78 As Double, ByVal sig1v0 As Double, ByVal d50 As Double) As Double
        d50 *= 10.0R 'da cm a mm
        sig1v0 *= 100.0R 'da bar a kPa
        '-----------------------CALCOLO DO---------------------------------------------------

        Dim Do_ As Double = 0.0R

        ' Piecewise table of Do_ against d50 in mm, each band interpolated between its end points
        ' by Mat.InterpolaLinLog10Lin; d50 up to 0.1 mm, or above 10 mm, gives 0, and 9 to 10 mm
        ' gives 0.27.
        If (d50 <= 0.1R) Then

            Do_ = 0.0R

        ElseIf (d50 <= 0.2R) Then

            Do_ = Mat.InterpolaLinLog10Lin(d50, 0.1R, 1.0R, 0.2R, 0.98R)

        ElseIf (d50 <= 0.3R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 0.2R, 0.98R, 0.3R, 0.95R)

        ElseIf (d50 <= 0.4R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 0.3R, 0.95R, 0.4R, 0.9R)

        ElseIf (d50 <= 0.5R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 0.4R, 0.9R, 0.5R, 0.85R)

        ElseIf (d50 <= 0.6R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 0.5R, 0.85R, 0.6R, 0.8R)

        ElseIf (d50 <= 0.7R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 0.6R, 0.8R, 0.7R, 0.78R)

        ElseIf (d50 <= 0.8R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 0.7R, 0.78R, 0.8R, 0.72R)

        ElseIf (d50 <= 0.9R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 0.8R, 0.72R, 0.9R, 0.7R)
        ElseIf (d50 <= 1.0R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 0.9R, 0.7R, 1.0R, 0.068R)

        ElseIf (d50 <= 2.0R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 1.0R, 0.68R, 2.0R, 0.53R)
        ElseIf (d50 <= 3.0R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 2.0R, 0.53R, 3.0R, 0.45R)
        ElseIf (d50 <= 4.0R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 3.0R, 0.45R, 4.0R, 0.4R)
        ElseIf (d50 <= 5.0R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 4.0R, 0.4R, 5.0R, 0.35R)
        ElseIf (d50 <= 6.0R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 5.0R, 0.35R, 6.0R, 0.32R)
        ElseIf (d50 <= 7.0R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 6.0R, 0.32R, 7.0R, 0.3R)
        ElseIf (d50 <= 8.0R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 7.0R, 0.3R, 8.0R, 0.28R)
        ElseIf (d50 <= 9.0R) Then
            Do_ = Mat.InterpolaLinLog10Lin(d50, 8.0R, 0.28R, 9.0R, 0.27R)
        ElseIf (d50 <= 10.0R) Then
            Do_ = 0.27R
        Else
            Do_ = 0.0R
        End If

        '-----------------------CALCOLO Dr--------------------------------------------------

        Dim N1_78 As Double = N78 * (0.23R + 0.06R / d50) / 9.0R

        ' With d50 in mm and stress in kPa: N1_78 = N78·(0.23 + 0.06/d50)/9, CN = √(98/σ), and dr
        ' = √(N1_78·CN) clamped to [0, 1] and returned in percent. With d50 0.3 mm and σ 98 kPa,
        ' CN = 1, so N78 = 20 yields N1_78 ≈ 0.956 and dr ≈ 97.8%.
        Dim CN_ As Double = Sqrt(98.0R / sig1v0)

        Dim dr As Double = Sqrt(N1_78 * CN_)
        dr = Max(dr, 0.0R)
        dr = Min(dr, 1.0R)
        Return dr * 100.0R

    End Function
    Public Sub TestoSptDrCubrinowskiIshiara98(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Cubrinowski e Ishiara (1998), fra il valore di N")
        rel.Inserisci("78", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(", la tensione verticale efficace geostatica, il diametro corrispondente al 50% di passante, ed il valore della densità relativa. Valido per terreni normalmente consolidati con coefficiente di spinta a riposo compreso tra 0.4 e 0.5.")
    End Sub
#End Region

#Region "Correlazioni per Fi (in gradi) in sabbia"

    ''' <summary>Restituisce il nome della correlazione.</summary>
    Public Function SptFiNome(ByVal cor As Geo.SptCorrelazioneFi) As String
        ' Display name of each Fi correlation; values not listed give an empty string.
        Select Case cor
            Case Geo.SptCorrelazioneFi.DeMello71 : Return "De Mello 1971"
            Case Geo.SptCorrelazioneFi.PeckHansonThornburn74 : Return "Peck Hanson Thornburn 1974"
            Case Geo.SptCorrelazioneFi.Schmertmann75 : Return "Schmertmann 1975"
            Case Geo.SptCorrelazioneFi.Mitchell78 : Return "Mitchell 1978"
            Case Geo.SptCorrelazioneFi.ShioiFukuniRbs82 : Return "Shioi Fukuni RBS 1982"
            Case Geo.SptCorrelazioneFi.ShioiFukuniJnr82 : Return "Shioi Fukuni JNR 1982"
            Case Geo.SptCorrelazioneFi.HatanakaUchida96 : Return "Hatanaka Uchida 1996"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Restituisce il simbolo della correlazione.</summary>
    Public Function SptFiSimbolo(ByVal cor As Geo.SptCorrelazioneFi) As String
        ' Short key of each Fi correlation; values not listed give an empty string.
        Select Case cor
            Case Geo.SptCorrelazioneFi.DeMello71 : Return "dm71"
            Case Geo.SptCorrelazioneFi.PeckHansonThornburn74 : Return "ph74"
            Case Geo.SptCorrelazioneFi.Schmertmann75 : Return "sc75"
            Case Geo.SptCorrelazioneFi.Mitchell78 : Return "mi78"
            Case Geo.SptCorrelazioneFi.ShioiFukuniRbs82 : Return "sr82"
            Case Geo.SptCorrelazioneFi.ShioiFukuniJnr82 : Return "sj82"
            Case Geo.SptCorrelazioneFi.HatanakaUchida96 : Return "hu96"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Inserisce nella relazione descrizione della correlazione.</summary>
    Public Sub SptFiDescrizione(ByVal cor As Geo.SptCorrelazioneFi, ByVal rel As IRelInsTesti)
        ' Dispatches to the matching text writer; a value not listed writes nothing.
        Select Case cor
            Case Geo.SptCorrelazioneFi.DeMello71 : Call TestoSptFiDeMello71(rel)
            Case Geo.SptCorrelazioneFi.PeckHansonThornburn74 : Call TestoSptFiPeckHansonThornburn74(rel)
            Case Geo.SptCorrelazioneFi.Schmertmann75 : Call TestoSptFiSchmertmann75(rel)
            Case Geo.SptCorrelazioneFi.Mitchell78 : Call TestoSptFiMitchell78(rel)
            Case Geo.SptCorrelazioneFi.ShioiFukuniRbs82 : Call TestoSptFiShioiFukuniRbs82(rel)
            Case Geo.SptCorrelazioneFi.ShioiFukuniJnr82 : Call TestoSptFiShioiFukuniJnr82(rel)
            Case Geo.SptCorrelazioneFi.HatanakaUchida96 : Call TestoSptFiHatanakaUchida96(rel)
        End Select
    End Sub
    'De Mello (1971).
    Public Function SptFiDeMello71(ByVal Nspt As Double, ByVal sig1v0 As Double) As Double
        ' Evaluates, at the given stress, the N values at which the angle reaches 25, 30, 35, 40,
        ' 45 and 50 degrees, then interpolates the angle between the two thresholds that bracket
        ' the reading. For a stress that converts to 1.0 kgf/cm² the thresholds are 3.8, 5.7, 8.1,
        ' 17.5, 27 and 61, so N = 5.7 gives 30.
        Dim nfi25 As Double = SptFiDeMello71_25(sig1v0)
        Dim nfi30 As Double = SptFiDeMello71_30(sig1v0)
        Dim nfi35 As Double = SptFiDeMello71_35(sig1v0)
        Dim nfi40 As Double = SptFiDeMello71_40(sig1v0)
        Dim nfi45 As Double = SptFiDeMello71_45(sig1v0)
        Dim nfi50 As Double = SptFiDeMello71_50(sig1v0)
        ' N of zero or less gives 0, and below the 25-degree threshold the angle rises linearly
        ' from 0 at N = 0. Above the 50-degree threshold the result is 50; a negative stress makes
        ' every threshold 0, so any positive N then returns 50.
        If Nspt <= 0.0R Then Return 0.0R
        If Nspt <= nfi25 Then Return Mat.InterpolaLin(Nspt, 0.0R, 0.0R, nfi25, 25.0R)
        If Nspt <= nfi30 Then Return Mat.InterpolaLin(Nspt, nfi25, 25.0R, nfi30, 30.0R)
        If Nspt <= nfi35 Then Return Mat.InterpolaLin(Nspt, nfi30, 30.0R, nfi35, 35.0R)
        If Nspt <= nfi40 Then Return Mat.InterpolaLin(Nspt, nfi35, 35.0R, nfi40, 40.0R)
        If Nspt <= nfi45 Then Return Mat.InterpolaLin(Nspt, nfi40, 40.0R, nfi45, 45.0R)
        If Nspt <= nfi50 Then Return Mat.InterpolaLin(Nspt, nfi45, 45.0R, nfi50, 50.0R)
        Return 50.0R
    End Function
    ''' <summary>
    ''' All six threshold curves share one shape: stress converted from bar to kgf/cm², 0 for
    ''' negative stress, linear segments every 0.5 kgf/cm², and the last value held beyond the final
    ''' breakpoint, which is 5.0 here, 4.0 for 45 degrees and 2.0 for 50 degrees.
    ''' </summary>
    Private Function SptFiDeMello71_25(ByVal sig1v0 As Double) As Double
        sig1v0 = UMis.ConvertiPressione(sig1v0, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
        If sig1v0 < 0.0R Then Return 0.0R
        If sig1v0 <= 0.5R Then Return Mat.InterpolaLin(sig1v0, 0.0R, 2.35R, 0.5R, 2.5R)
        If sig1v0 <= 1.0R Then Return Mat.InterpolaLin(sig1v0, 0.5R, 2.5R, 1.0R, 3.8R)
        If sig1v0 <= 1.5R Then Return Mat.InterpolaLin(sig1v0, 1.0R, 3.8R, 1.5R, 4.1R)
        If sig1v0 <= 2.0R Then Return Mat.InterpolaLin(sig1v0, 1.5R, 4.1R, 2.0R, 5.0R)
        If sig1v0 <= 2.5R Then Return Mat.InterpolaLin(sig1v0, 2.0R, 5.0R, 2.5R, 6.5R)
        If sig1v0 <= 3.0R Then Return Mat.InterpolaLin(sig1v0, 2.5R, 6.5R, 3.0R, 7.3R)
        If sig1v0 <= 3.5R Then Return Mat.InterpolaLin(sig1v0, 3.0R, 7.3R, 3.5R, 10.0R)
        If sig1v0 <= 4.0R Then Return Mat.InterpolaLin(sig1v0, 3.5R, 10.0R, 4.0R, 12.0R)
        If sig1v0 <= 4.5R Then Return Mat.InterpolaLin(sig1v0, 4.0R, 12.0R, 4.5R, 13.6R)
        If sig1v0 <= 5.0R Then Return Mat.InterpolaLin(sig1v0, 4.5R, 13.6R, 5.0R, 17.0R)
        Return 17.0R
    End Function
    Private Function SptFiDeMello71_30(ByVal sig1v0 As Double) As Double
        sig1v0 = UMis.ConvertiPressione(sig1v0, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
        If sig1v0 < 0.0R Then Return 0.0R
        If sig1v0 <= 0.5R Then Return Mat.InterpolaLin(sig1v0, 0.0R, 2.7R, 0.5R, 4.0R)
        If sig1v0 <= 1.0R Then Return Mat.InterpolaLin(sig1v0, 0.5R, 4.0R, 1.0R, 5.7R)
        If sig1v0 <= 1.5R Then Return Mat.InterpolaLin(sig1v0, 1.0R, 5.7R, 1.5R, 7.1R)
        If sig1v0 <= 2.0R Then Return Mat.InterpolaLin(sig1v0, 1.5R, 7.1R, 2.0R, 7.5R)
        If sig1v0 <= 2.5R Then Return Mat.InterpolaLin(sig1v0, 2.0R, 7.5R, 2.5R, 10.5R)
        If sig1v0 <= 3.0R Then Return Mat.InterpolaLin(sig1v0, 2.5R, 10.5R, 3.0R, 13.0R)
        If sig1v0 <= 3.5R Then Return Mat.InterpolaLin(sig1v0, 3.0R, 13.0R, 3.5R, 16.1R)
        If sig1v0 <= 4.0R Then Return Mat.InterpolaLin(sig1v0, 3.5R, 16.1R, 4.0R, 19.0R)
        If sig1v0 <= 4.5R Then Return Mat.InterpolaLin(sig1v0, 4.0R, 19.0R, 4.5R, 22.5R)
        If sig1v0 <= 5.0R Then Return Mat.InterpolaLin(sig1v0, 4.5R, 22.5R, 5.0R, 26.5R)
        Return 26.5R
    End Function
    Private Function SptFiDeMello71_35(ByVal sig1v0 As Double) As Double
        sig1v0 = UMis.ConvertiPressione(sig1v0, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
        If sig1v0 < 0.0R Then Return 0.0R
        If sig1v0 <= 0.5R Then Return Mat.InterpolaLin(sig1v0, 0.0R, 2.95R, 0.5R, 5.8R)
        If sig1v0 <= 1.0R Then Return Mat.InterpolaLin(sig1v0, 0.5R, 5.8R, 1.0R, 8.1R)
        If sig1v0 <= 1.5R Then Return Mat.InterpolaLin(sig1v0, 1.0R, 8.1R, 1.5R, 12.0R)
        If sig1v0 <= 2.0R Then Return Mat.InterpolaLin(sig1v0, 1.5R, 12.0R, 2.0R, 15.5R)
        If sig1v0 <= 2.5R Then Return Mat.InterpolaLin(sig1v0, 2.0R, 15.5R, 2.5R, 19.0R)
        If sig1v0 <= 3.0R Then Return Mat.InterpolaLin(sig1v0, 2.5R, 19.0R, 3.0R, 23.0R)
        If sig1v0 <= 3.5R Then Return Mat.InterpolaLin(sig1v0, 3.0R, 23.0R, 3.5R, 28.0R)
        If sig1v0 <= 4.0R Then Return Mat.InterpolaLin(sig1v0, 3.5R, 28.0R, 4.0R, 32.0R)
        If sig1v0 <= 4.5R Then Return Mat.InterpolaLin(sig1v0, 4.0R, 32.0R, 4.5R, 36.5R)
        If sig1v0 <= 5.0R Then Return Mat.InterpolaLin(sig1v0, 4.5R, 36.5R, 5.0R, 41.0R)
        Return 41.0R
    End Function
    Private Function SptFiDeMello71_40(ByVal sig1v0 As Double) As Double
        sig1v0 = UMis.ConvertiPressione(sig1v0, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
        If sig1v0 < 0.0R Then Return 0.0R
        If sig1v0 <= 0.5R Then Return Mat.InterpolaLin(sig1v0, 0.0R, 8.0R, 0.5R, 12.4R)
        If sig1v0 <= 1.0R Then Return Mat.InterpolaLin(sig1v0, 0.5R, 12.4R, 1.0R, 17.5R)
        If sig1v0 <= 1.5R Then Return Mat.InterpolaLin(sig1v0, 1.0R, 17.5R, 1.5R, 22.5R)
        If sig1v0 <= 2.0R Then Return Mat.InterpolaLin(sig1v0, 1.5R, 22.5R, 2.0R, 27.0R)
        If sig1v0 <= 2.5R Then Return Mat.InterpolaLin(sig1v0, 2.0R, 27.0R, 2.5R, 34.0R)
        If sig1v0 <= 3.0R Then Return Mat.InterpolaLin(sig1v0, 2.5R, 34.0R, 3.0R, 41.0R)
        If sig1v0 <= 3.5R Then Return Mat.InterpolaLin(sig1v0, 3.0R, 41.0R, 3.5R, 47.5R)
        If sig1v0 <= 4.0R Then Return Mat.InterpolaLin(sig1v0, 3.5R, 47.5R, 4.0R, 55.5R)
        If sig1v0 <= 4.5R Then Return Mat.InterpolaLin(sig1v0, 4.0R, 55.5R, 4.5R, 64.0R)
        If sig1v0 <= 5.0R Then Return Mat.InterpolaLin(sig1v0, 4.5R, 64.0R, 5.0R, 72.0R)
        Return 72.0R
    End Function
    ''' <summary>
    ''' The 45-degree curve climbs from 11 at zero stress to 90 at 4.0 kgf/cm² and holds 90 beyond.
    ''' </summary>
    Private Function SptFiDeMello71_45(ByVal sig1v0 As Double) As Double
        sig1v0 = UMis.ConvertiPressione(sig1v0, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
        If sig1v0 < 0.0R Then Return 0.0R
        If sig1v0 <= 0.5R Then Return Mat.InterpolaLin(sig1v0, 0.0R, 11.0R, 0.5R, 19.0R)
        If sig1v0 <= 1.0R Then Return Mat.InterpolaLin(sig1v0, 0.5R, 19.0R, 1.0R, 27.0R)
        If sig1v0 <= 1.5R Then Return Mat.InterpolaLin(sig1v0, 1.0R, 27.0R, 1.5R, 37.5R)
        If sig1v0 <= 2.0R Then Return Mat.InterpolaLin(sig1v0, 1.5R, 37.5R, 2.0R, 47.0R)
        If sig1v0 <= 2.5R Then Return Mat.InterpolaLin(sig1v0, 2.0R, 47.0R, 2.5R, 56.5R)
        If sig1v0 <= 3.0R Then Return Mat.InterpolaLin(sig1v0, 2.5R, 56.5R, 3.0R, 67.5R)
        If sig1v0 <= 3.5R Then Return Mat.InterpolaLin(sig1v0, 3.0R, 67.5R, 3.5R, 77.0R)
        If sig1v0 <= 4.0R Then Return Mat.InterpolaLin(sig1v0, 3.5R, 77.0R, 4.0R, 90.0R)
        Return 90.0R
    End Function
    ''' <summary>
    ''' Rises steepest of the six and holds 90 from 2.0 kgf/cm²; from 4.0 kgf/cm² the 45-degree
    ''' curve also holds 90, so readings above 90 return 50 without interpolating over a zero-width
    ''' band.
    ''' </summary>
    Private Function SptFiDeMello71_50(ByVal sig1v0 As Double) As Double
        sig1v0 = UMis.ConvertiPressione(sig1v0, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
        If sig1v0 < 0.0R Then Return 0.0R
        If sig1v0 <= 0.5R Then Return Mat.InterpolaLin(sig1v0, 0.0R, 19.5R, 0.5R, 40.0R)
        If sig1v0 <= 1.0R Then Return Mat.InterpolaLin(sig1v0, 0.5R, 40.0R, 1.0R, 61.0R)
        If sig1v0 <= 1.5R Then Return Mat.InterpolaLin(sig1v0, 1.0R, 61.0R, 1.5R, 82.5R)
        If sig1v0 <= 2.0R Then Return Mat.InterpolaLin(sig1v0, 1.5R, 82.5R, 2.0R, 90.0R)
        Return 90.0R
    End Function
    Public Sub TestoSptFiDeMello71(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da De Mello (1971) da analisi statistica di dati di laboratorio, fra il valore di N, la tensione verticale efficace geostatica, ed il valore dell'angolo di resistenza al taglio di picco. Valido per le sabbie in genere (o terreni prevalentemente sabbiosi).")
    End Sub
    'Peck Hanson e Thornburn (1974) (N1)60.
    Public Function SptFiPeckHansonThornburn74(ByVal N1_60 As Double) As Double
        ' Linear and unclamped: 27.2 + 0.28·N, so N = 20 gives 32.8 degrees.
        Dim fi_d As Double = 27.2R + 0.28R * N1_60
        Return fi_d
    End Function
    Public Sub TestoSptFiPeckHansonThornburn74(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Peck, Hanson e Thornburn (1974), di utilizzo diffuso per la progettazione di routine. Utilizza (N")
        rel.Inserisci("1", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(")")
        rel.Inserisci("60", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(". Probabilmente fornisce una stima piuttosto cautelativa dell'angolo di resistenza al taglio (valori medi). Valido per le sabbie normalconsolidate in genere.")
    End Sub
    'Schmertmann (1975).
    Public Function SptFiSchmertmann75(ByVal Nspt As Double, ByVal sig1v0 As Double) As Double
        ' Stress is converted to kPa and then divided by 100, so the ratio is stress over 100 kPa.
        ' φ = atan((N/(12.2 + 20.3·σ/100))^0.34) in degrees; at σ = 1 bar the denominator is 32.5,
        ' so N = 32.5 gives atan 1 = 45.
        sig1v0 = UMis.ConvertiPressione(sig1v0, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloPascal)
        Dim a As Double = Nspt / (12.2R + 20.3R * (sig1v0 / 100.0R))
        Dim b As Double = a ^ 0.34R
        Dim rad As Double = Atan(b)
        Return rad * 180.0R / PI
    End Function
    Public Sub TestoSptFiSchmertmann75(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Schmertmann (1975), fra il valore di N, la tensione verticale efficace geostatica, ed il valore dell'angolo di resistenza al taglio di picco. Valido per le sabbie in genere.")
    End Sub
    'Mitchell (1978).
    Public Function SptFiMitchell78(ByVal Nspt As Double, ByVal sig1v As Double) As Double
        ' Same threshold scheme as SptFiDeMello71, with curves defined in kPa up to 300, or 100
        ' for 50 degrees, and held flat beyond. At 1 bar, 100 kPa, the thresholds are 2, 5, 9, 17,
        ' 27 and 60, so N = 9 gives 35 degrees.
        Dim nfi25 As Double = SptFiMitchell78_25(sig1v)
        Dim nfi30 As Double = SptFiMitchell78_30(sig1v)
        Dim nfi35 As Double = SptFiMitchell78_35(sig1v)
        Dim nfi40 As Double = SptFiMitchell78_40(sig1v)
        Dim nfi45 As Double = SptFiMitchell78_45(sig1v)
        Dim nfi50 As Double = SptFiMitchell78_50(sig1v)
        If Nspt <= 0.0R Then Return 0.0R
        If Nspt <= nfi25 Then Return Mat.InterpolaLin(Nspt, 0.0R, 0.0R, nfi25, 25.0R)
        If Nspt <= nfi30 Then Return Mat.InterpolaLin(Nspt, nfi25, 25.0R, nfi30, 30.0R)
        If Nspt <= nfi35 Then Return Mat.InterpolaLin(Nspt, nfi30, 30.0R, nfi35, 35.0R)
        If Nspt <= nfi40 Then Return Mat.InterpolaLin(Nspt, nfi35, 35.0R, nfi40, 40.0R)
        If Nspt <= nfi45 Then Return Mat.InterpolaLin(Nspt, nfi40, 40.0R, nfi45, 45.0R)
        If Nspt <= nfi50 Then Return Mat.InterpolaLin(Nspt, nfi45, 45.0R, nfi50, 50.0R)
        Return 50.0R
    End Function
    ''' <summary>
    ''' At zero stress the 25-degree threshold is 0 and the 30-degree one is 2, so there a small
    ''' positive N already falls in the 25 to 30 band; N = 1 gives 27.5.
    ''' </summary>
    Private Function SptFiMitchell78_25(ByVal sig1v As Double) As Double
        sig1v = UMis.ConvertiPressione(sig1v, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloPascal)
        If sig1v < 0.0R Then Return 0.0R
        If sig1v <= 100.0R Then Return Mat.InterpolaLin(sig1v, 0.0R, 0.0R, 100.0R, 2.0R)
        If sig1v <= 200.0R Then Return Mat.InterpolaLin(sig1v, 100.0R, 2.0R, 200.0R, 5.0R)
        If sig1v <= 300.0R Then Return Mat.InterpolaLin(sig1v, 200.0R, 5.0R, 300.0R, 8.0R)
        Return 8.0R
    End Function
    Private Function SptFiMitchell78_30(ByVal sig1v As Double) As Double
        sig1v = UMis.ConvertiPressione(sig1v, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloPascal)
        If sig1v < 0.0R Then Return 0.0R
        If sig1v <= 100.0R Then Return Mat.InterpolaLin(sig1v, 0.0R, 2.0R, 100.0R, 5.0R)
        If sig1v <= 200.0R Then Return Mat.InterpolaLin(sig1v, 100.0R, 5.0R, 200.0R, 9.0R)
        If sig1v <= 300.0R Then Return Mat.InterpolaLin(sig1v, 200.0R, 9.0R, 300.0R, 12.0R)
        Return 12.0R
    End Function
    Private Function SptFiMitchell78_35(ByVal sig1v As Double) As Double
        sig1v = UMis.ConvertiPressione(sig1v, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloPascal)
        If sig1v < 0.0R Then Return 0.0R
        If sig1v <= 100.0R Then Return Mat.InterpolaLin(sig1v, 0.0R, 4.0R, 100.0R, 9.0R)
        If sig1v <= 200.0R Then Return Mat.InterpolaLin(sig1v, 100.0R, 9.0R, 200.0R, 14.0R)
        If sig1v <= 300.0R Then Return Mat.InterpolaLin(sig1v, 200.0R, 14.0R, 300.0R, 22.0R)
        Return 22.0R
    End Function
    Private Function SptFiMitchell78_40(ByVal sig1v As Double) As Double
        sig1v = UMis.ConvertiPressione(sig1v, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloPascal)
        If sig1v < 0.0R Then Return 0.0R
        If sig1v <= 100.0R Then Return Mat.InterpolaLin(sig1v, 0.0R, 8.0R, 100.0R, 17.0R)
        If sig1v <= 200.0R Then Return Mat.InterpolaLin(sig1v, 100.0R, 17.0R, 200.0R, 24.0R)
        If sig1v <= 300.0R Then Return Mat.InterpolaLin(sig1v, 200.0R, 24.0R, 300.0R, 40.0R)
        Return 40.0R
    End Function
    Private Function SptFiMitchell78_45(ByVal sig1v As Double) As Double
        sig1v = UMis.ConvertiPressione(sig1v, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloPascal)
        If sig1v < 0.0R Then Return 0.0R
        If sig1v <= 100.0R Then Return Mat.InterpolaLin(sig1v, 0.0R, 12.0R, 100.0R, 27.0R)
        If sig1v <= 200.0R Then Return Mat.InterpolaLin(sig1v, 100.0R, 27.0R, 200.0R, 45.0R)
        If sig1v <= 300.0R Then Return Mat.InterpolaLin(sig1v, 200.0R, 45.0R, 300.0R, 60.0R)
        Return 60.0R
    End Function
    Private Function SptFiMitchell78_50(ByVal sig1v As Double) As Double
        sig1v = UMis.ConvertiPressione(sig1v, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloPascal)
        If sig1v < 0.0R Then Return 0.0R
        If sig1v <= 100.0R Then Return Mat.InterpolaLin(sig1v, 0.0R, 20.0R, 100.0R, 60.0R)
        Return 60.0R
    End Function
    Public Sub TestoSptFiMitchell78(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Mitchell (1978), fra il valore di N, la tensione verticale efficace, ed il valore dell'angolo di resistenza al taglio di picco. Valido per le sabbie in genere.")
    End Sub
    'Shioi e Fukuni RBS (1982).
    Public Function SptFiShioiFukuniRbs82(ByVal Nspt As Double) As Double
        ' √(15·N) + 15, unclamped; N = 15 gives 30 degrees and N = 0 gives 15.
        Dim fi As Double = Sqrt(15.0R * Nspt) + 15.0R
        Return fi
    End Function
    Public Sub TestoSptFiShioiFukuniRbs82(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Shioi e Fukuni (1982 - Road Bridge Specification), fra il valore di N ed il valore dell'angolo di resistenza al taglio. Trascura la tensione verticale efficace geostatica. Valido per sabbie, sabbie fini e limose.")
    End Sub
    'Shioi e Fukuni JNR (1982).
    Public Function SptFiShioiFukuniJnr82(ByVal Nspt As Double) As Double
        ' 0.3·N + 27, unclamped; N = 10 gives 30 degrees.
        Dim fi As Double = 0.3R * Nspt + 27.0R
        Return fi
    End Function
    Public Sub TestoSptFiShioiFukuniJnr82(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Shioi e Fukuni (1982 - Japanese National Railway), fra il valore di N ed il valore dell'angolo di resistenza al taglio. Trascura la tensione verticale efficace geostatica. Valido per sabbie da medie a grossolane e ghiaiose.")
    End Sub
    'Hatanaka e Uchida (1996).
    Public Function SptFiHatanakaUchida96(ByVal N78 As Double, ByVal sig1v0 As Double, Optional ByVal c_min_max As Double = 0.5R) As Double
        ' Converts to kPa and normalises N78 by √(σ/98.1), skipping the normalisation when stress
        ' is zero or negative. φ = √(20·n1) + 20 shifted by 3·(c_min_max − 0.5), so c from 0 to 1
        ' moves the result between −1.5 and +1.5 degrees. At σ = 98.1 kPa and N78 = 20: √400 + 20
        ' = 40.
        sig1v0 = UMis.ConvertiPressione(sig1v0, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloPascal)
        Dim n1_78 As Double = N78
        If sig1v0 > 0.0R Then n1_78 = N78 / Sqrt(sig1v0 / 98.1R)
        Dim fid As Double = Sqrt(20.0R * n1_78) + 20.0R + 3.0R * (c_min_max - 0.5R)
        Return fid
    End Function
    Public Sub TestoSptFiHatanakaUchida96(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Hatanaka e Uchida (1996), fra il valore di N")
        rel.Inserisci("78", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(", la tensione verticale efficace geostatica ed il valore dell'angolo di resistenza al taglio di picco in condizioni di compressione triassiale. Valido per sabbie e ghiaie aventi passante al vaglio n° 200 ASTM inferiore al 10%.")
    End Sub

#End Region

#Region "Correlazioni per il moduli di elasticità Mo"

    'Burland e Burbridge (1985).
    Public Function SptModElBurlandBurbridge85(ByVal N60 As Double, Optional ByVal c_min_max As Double = 0.5R) As Double
        ' Each anchor is interpolated between a low and a high value by c_min_max. The modulus is
        ' then piecewise linear in N60 through (0, 0), (4, pas30), (10, min3080), (30, sab3080)
        ' and (60, sab80), held beyond 60, and treated as MPa before conversion to bar. At c = 0.5
        ' the anchors are 2.0, 2.8, 4.65 and 5.8, so N60 = 60 returns 58 bar.
        Dim pas30 As Double = 1.6R + c_min_max * (2.4R - 1.6R)
        Dim min3080 As Double = 2.2R + c_min_max * (3.4R - 2.2R)
        Dim sab3080 As Double = 3.7R + c_min_max * (5.6R - 3.7R)
        Dim sab80 As Double = 4.6R + c_min_max * (7.0R - 4.6R)
        Dim mo As Double = 0.0R
        ' A negative N60 returns 0 before any interpolation.
        If N60 < 0.0R Then Return 0.0R
        If N60 <= 4.0R Then Return UMis.ConvertiPressione(Mat.InterpolaLin(N60, 0.0R, 0.0R, 4.0R, pas30), UMis.UnitaPressione.MegaPascal, UMis.UnitaPressione.Bar)
        If N60 <= 10.0R Then Return UMis.ConvertiPressione(Mat.InterpolaLin(N60, 4.0R, pas30, 10.0R, min3080), UMis.UnitaPressione.MegaPascal, UMis.UnitaPressione.Bar)
        If N60 <= 30.0R Then Return UMis.ConvertiPressione(Mat.InterpolaLin(N60, 10.0R, min3080, 30.0R, sab3080), UMis.UnitaPressione.MegaPascal, UMis.UnitaPressione.Bar)
        If N60 <= 60.0R Then Return UMis.ConvertiPressione(Mat.InterpolaLin(N60, 30.0R, sab3080, 60.0R, sab80), UMis.UnitaPressione.MegaPascal, UMis.UnitaPressione.Bar)
        mo = sab80
        mo = UMis.ConvertiPressione(mo, UMis.UnitaPressione.MegaPascal, UMis.UnitaPressione.Bar)
        Return mo
    End Function
    'Jamiolkowski e altri (1988).
    Public Function SptModElJamiolkowski88(ByVal N60 As Double, ByVal dr As Double, ByVal ts As Integer) As Double
        ' ts 0 and 1 give (10.5 − 3.5·dr)·N60 and (52.5 − 35·dr)·N60, read as kgf/cm² and
        ' converted to bar; any other ts leaves 0. With ts 0 and dr 1 the factor is 7, so N60 = 10
        ' gives 70 kgf/cm².
        Dim mo As Double = 0.0R
        Select Case ts
            Case 0 : mo = (10.5R - 3.5R * dr) * N60
            Case 1 : mo = (52.5R - 35.0R * dr) * N60
        End Select
        mo = UMis.ConvertiPressione(mo, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2, UMis.UnitaPressione.Bar)
        Return mo
    End Function
    'Stroud (1989).
    Public Function SptModElStroud89(ByVal N60 As Double, ByVal ts As Integer, Optional ByVal c_min_max As Double = 0.5R) As Double
        ' Multiplier chosen by ts: 2, 16·c_min_max (8 at the default 0.5) or 0.9, applied to N60
        ' and treated as MPa before conversion to bar; other ts give 0.
        Dim mo As Double = 0.0R
        Select Case ts
            Case 0 : mo = 2.0R * N60
            Case 1 : mo = (c_min_max * 16) * N60
            Case 2 : mo = 0.9R * N60
        End Select
        mo = UMis.ConvertiPressione(mo, UMis.UnitaPressione.MegaPascal, UMis.UnitaPressione.Bar)
        Return mo
    End Function

#End Region

#Region "Correlazioni per il moduli di elasticità a piccola deformazione Go"

    'Otha e Goto (1978): G0 da peso di volume e Vs.
    Public Function SptModG0OthaGoto78(ByVal N60 As Double, ByVal z As Double, ByVal gt As Double, ByVal ed As Integer, ByVal cg As Integer) As Double
        ' Unit weight goes from daN/cm³ to kN/m³ and Vs from cm/s to m/s, then G0 = γ/9.81·Vs² in
        ' kPa is converted to bar. A 0 from SptVsOthaGoto78 for an unsupported ed or cg gives G0 =
        ' 0.
        gt = UMis.ConvertiPesoDiVolume(gt, UMis.UnitaPesoDiVolume.DecaNewtonAlCentimetro3, UMis.UnitaPesoDiVolume.KiloNewtonAlMetro3)
        Dim vs As Double = SptVsOthaGoto78(N60, z, ed, cg) / 100.0R 'da cm/s a m/s
        Dim g0 As Double = gt / 9.81R * vs * vs
        g0 = UMis.ConvertiPressione(g0, UMis.UnitaPressione.KiloPascal, UMis.UnitaPressione.Bar)
        Return g0
    End Function

#End Region

#Region "Correlazioni per Vs"

    ''' <summary>Restituisce il nome della correlazione.</summary>
    Public Function SptVsNome(ByVal cor As Geo.SptCorrelazioneVs) As String
        ' Display name of each Vs correlation; values not listed give an empty string.
        Select Case cor
            Case Geo.SptCorrelazioneVs.OthaGoto78 : Return "Otha Goto 1978"
            Case Geo.SptCorrelazioneVs.YoshidaMotonori88 : Return "Yoshida Motonori 1988"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Restituisce il simbolo della correlazione.</summary>
    Public Function SptVsSimbolo(ByVal cor As Geo.SptCorrelazioneVs) As String
        ' Short key of each Vs correlation; values not listed give an empty string.
        Select Case cor
            Case Geo.SptCorrelazioneVs.OthaGoto78 : Return "og78"
            Case Geo.SptCorrelazioneVs.YoshidaMotonori88 : Return "ym88"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Inserisce nella relazione descrizione della correlazione.</summary>
    Public Sub SptVsDescrizione(ByVal cor As Geo.SptCorrelazioneVs, ByVal rel As IRelInsTesti)
        ' Dispatches to the matching text writer; a value not listed writes nothing.
        Select Case cor
            Case Geo.SptCorrelazioneVs.OthaGoto78 : Call TestoSptVsOthaGoto78(rel)
            Case Geo.SptCorrelazioneVs.YoshidaMotonori88 : Call TestoSptVsYoshidaMotonori88(rel)
        End Select
    End Sub
    'Otha e Goto (1978): Vs da N60 e profondità.
    Public Function SptVsOthaGoto78(ByVal N60 As Double, ByVal z As Double, ByVal ed As Integer, ByVal cg As Integer) As Double
        ' Depth arrives in cm; vs = 67.3·N60^0.171·z^0.199·cz·cgr in m/s, returned in cm/s. ed 0
        ' or 1 sets cz to 1.0 or 1.3, cg 0 to 4 sets the soil factor as listed in
        ' SptVsOthaGoto78Cg, and any other ed or cg returns 0. N60 = 1, z = 100 cm, ed 0, cg 0
        ' give 97.585 m/s, that is 9758.5 cm/s.
        z /= 100.0R 'da cm a m
        Dim cz As Double = 0.0R
        Select Case ed
            Case 0 : cz = 1.0R
            Case 1 : cz = 1.3R
            Case Else : Return 0.0R
        End Select
        Dim cgr As Double = 0.0R
        Select Case cg
            Case 0 : cgr = 1.45R
            Case 1 : cgr = 1.15R
            Case 2 : cgr = 1.14R
            Case 3 : cgr = 1.09R
            Case 4 : cgr = 1.07R
            Case Else : Return 0.0R
        End Select
        Dim vs As Double = 67.3R * (N60 ^ 0.171R) * (z ^ 0.199R) * cz * cgr
        Return vs * 100.0R 'da m/s a cm/s
    End Function
    ''' <summary>
    ''' Maps subgroups to the cg index; any subgroup not listed, including the fine-grained ones,
    ''' defaults to 3.
    ''' </summary>
    Friend Function SptVsOthaGoto78Cg(ByVal sg As GeoClasseTerreno.SUSottoGruppo) As Integer
        'cg 0=ghiaie; 1=ghiaie limose; 2=sabbie pulite; 3=sabbie limose; 4=sabbie argillose
        Dim cg As Integer = 3
        Select Case sg
            Case GeoClasseTerreno.SUSottoGruppo.GW _
                    , GeoClasseTerreno.SUSottoGruppo.GP
                cg = 0
            Case GeoClasseTerreno.SUSottoGruppo.GM _
                    , GeoClasseTerreno.SUSottoGruppo.GC
                cg = 1
            Case GeoClasseTerreno.SUSottoGruppo.SW _
                    , GeoClasseTerreno.SUSottoGruppo.SP
                cg = 2
            Case GeoClasseTerreno.SUSottoGruppo.SM
                cg = 3
            Case GeoClasseTerreno.SUSottoGruppo.SC
                cg = 4
        End Select
        Return cg
    End Function
    Public Sub TestoSptVsOthaGoto78(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Otha e Goto (1978), fra le più utilizzate in ambito professionale, fra il valore di N")
        rel.Inserisci("60", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(", la profondità dal piano campagna, ed il valore della velocità delle onde di taglio Vs. Valido per sabbie (da fini a grossolane) e ghiaie. ")
        rel.Inserisci("La stima indiretta di Vs con correlazioni empiriche risente di notevole incertezza (taratura dei parametri per il sito analizzato), dovrebbe sempre essere limitata a valutazioni di prima approssimazione, e sostituita in seguito dalla misura diretta di Vs con prove geofisiche di tipo sismico.")
    End Sub
    'Yoshida e Motonori (1988).
    Public Function SptVsYoshidaMotonori88(ByVal Nspt As Double, ByVal sig1v0 As Double, ByVal ts As Integer) As Double
        ' Converts to kPa; c1 is 49, 56, 60 or 55 for ts 0 to 3, and other ts return 0. vs =
        ' c1·N^0.25·σ^0.14 in m/s, returned in cm/s; ts 2 with N = 16 and σ = 0.01 bar, 1 kPa,
        ' gives 60·2·1 = 120 m/s.
        sig1v0 = UMis.ConvertiPressione(sig1v0, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloPascal)
        Dim c1 As Double = 0.0R
        Select Case ts
            Case 0 : c1 = 49.0R
            Case 1 : c1 = 56.0R
            Case 2 : c1 = 60.0R
            Case 3 : c1 = 55.0R
            Case Else : Return 0.0R
        End Select
        Dim vs As Double = c1 * (Nspt ^ 0.25R) * (sig1v0 ^ 0.14R)
        Return vs * 100.0R 'da m/s a cm/s
    End Function
    ''' <summary>
    ''' Clean gravels map to 2, gravels with fines and clean sands to 1, silty and clayey sands to
    ''' 0; every other subgroup defaults to 3.
    ''' </summary>
    Friend Function SptVsYoshidaMotonori88Ts(ByVal sg As GeoClasseTerreno.SUSottoGruppo) As Integer
        Dim ts As Integer = 3
        Select Case sg
            Case GeoClasseTerreno.SUSottoGruppo.GW _
                    , GeoClasseTerreno.SUSottoGruppo.GP
                ts = 2
            Case GeoClasseTerreno.SUSottoGruppo.GM _
                    , GeoClasseTerreno.SUSottoGruppo.GC _
                    , GeoClasseTerreno.SUSottoGruppo.SW _
                    , GeoClasseTerreno.SUSottoGruppo.SP
                ts = 1
            Case GeoClasseTerreno.SUSottoGruppo.SM _
                    , GeoClasseTerreno.SUSottoGruppo.SC
                ts = 0
        End Select
        Return ts
    End Function
    Public Sub TestoSptVsYoshidaMotonori88(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Yoshida e Motonori (1988), sulla base di un'estesa serie di prove in laboratorio ed in sito, fra il valore di N")
        rel.Inserisci(", la tensione verticale efficace geostatica, ed il valore della velocità delle onde di taglio Vs. Valido per sabbie (da fini a grossolane) e ghiaie. ")
        rel.Inserisci("La stima indiretta di Vs con correlazioni empiriche risente di notevole incertezza (taratura dei parametri per il sito analizzato), dovrebbe sempre essere limitata a valutazioni di prima approssimazione, e sostituita in seguito dalla misura diretta di Vs con prove geofisiche di tipo sismico.")
    End Sub

#End Region

#Region "Correlazioni Su (kPa) in argille saturate"

    ''' <summary>Restituisce il nome della correlazione.</summary>
    Public Function SptSuNome(ByVal cor As Geo.SptCorrelazioneSu) As String
        ' Display name of each Su correlation; values not listed give an empty string.
        Select Case cor
            Case Geo.SptCorrelazioneSu.TerzaghiPeck48 : Return "Terzaghi Peck 1948"
            Case Geo.SptCorrelazioneSu.TerzaghiPeck67 : Return "Terzaghi Peck 1967"
            Case Geo.SptCorrelazioneSu.Stroud74 : Return "Stroud 1974"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Restituisce il simbolo della correlazione.</summary>
    Public Function SptSuSimbolo(ByVal cor As Geo.SptCorrelazioneSu) As String
        ' Short key of each Su correlation; values not listed give an empty string.
        Select Case cor
            Case Geo.SptCorrelazioneSu.TerzaghiPeck48 : Return "tp48"
            Case Geo.SptCorrelazioneSu.TerzaghiPeck67 : Return "tp67"
            Case Geo.SptCorrelazioneSu.Stroud74 : Return "st74"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Inserisce nella relazione descrizione della correlazione.</summary>
    Public Sub SptSuDescrizione(ByVal cor As Geo.SptCorrelazioneSu, ByVal rel As IRelInsTesti)
        ' Dispatches to the matching text writer; a value not listed writes nothing.
        Select Case cor
            Case Geo.SptCorrelazioneSu.TerzaghiPeck48 : Call TestoSptSuTerzaghiPeck48(rel)
            Case Geo.SptCorrelazioneSu.TerzaghiPeck67 : Call TestoSptSuTerzaghiPeck67(rel)
            Case Geo.SptCorrelazioneSu.Stroud74 : Call TestoSptSuStroud74(rel)
        End Select
    End Sub
    'Terzaghi e Peck (1948).
    Public Function SptSuTerzaghiPeck48(ByVal Nspt As Double) As Double
        ' 0.067·N treated as kgf/cm² and converted to bar; N = 15 gives 1.005 kgf/cm², about 0.99
        ' bar.
        Dim su As Double = 0.067R * Nspt
        su = UMis.ConvertiPressione(su, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2, UMis.UnitaPressione.Bar)
        Return su
    End Function
    Public Sub TestoSptSuTerzaghiPeck48(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione empirica di massima suggerita da Terzaghi e Peck (1948), fra il valore di N e la resistenza al taglio non drenata. Occorre considerate che la relazione tra resistenza a penetrazione e resistenza a taglio non drenata dipende da plasticità, fessurazione e sensitività del materiale, oltre che dal tipo di rottura e dalla velocità di deformazione. ")
        rel.Inserisci("Valida (con opportuna cautela) per argille di media plasticità.")
    End Sub
    'Terzaghi e Peck (1967).
    Public Function SptSuTerzaghiPeck67(ByVal Nspt As Double, ByVal c_min_max As Double) As Double
        'Coesione non drenata (kPa) da Nspt.
        Dim su As Double = 0.0R
        ' N selects a band and c_min_max places the value inside it, 0 at the low end and 1 at the
        ' high end: up to 2 gives 0–25, up to 4 gives 25–50, up to 8 gives 50–100, up to 15 gives
        ' 100–150, up to 30 gives 150–200, above 30 a fixed 200. Values are kN/m² converted to
        ' bar, so N = 10 with c 0.5 gives 125 kN/m², that is 1.25 bar.
        If Nspt <= 2 Then
            su = 25.0R * c_min_max
        ElseIf Nspt <= 4 Then
            su = 25.0R + 25.0R * c_min_max
        ElseIf Nspt <= 8 Then
            su = 50.0R + 50.0R * c_min_max
        ElseIf Nspt <= 15 Then
            su = 100.0R + 50.0R * c_min_max
        ElseIf Nspt <= 30 Then
            su = 150.0R + 50.0R * c_min_max
        ElseIf Nspt > 30 Then
            su = 200.0R
        End If
        su = UMis.ConvertiPressione(su, UMis.UnitaPressione.KiloNewtonAlMetro2, UMis.UnitaPressione.Bar)
        Return su
    End Function
    Public Sub TestoSptSuTerzaghiPeck67(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione empirica suggerita da Terzaghi e Peck (1967), ripresa dalla pubblicazione dell'AGI del 1977, fra il valore di N e la resistenza al taglio non drenata. Occorre considerate che la relazione tra resistenza a penetrazione e resistenza a taglio non drenata dipende da plasticità, fessurazione e sensitività del materiale, oltre che dal tipo di rottura e dalla velocità di deformazione. ")
        rel.Inserisci("Valida (con opportuna cautela) per argille in genere.")
    End Sub
    'Stroud (1974).
    Public Function SptSuStroud74(ByVal Nspt As Double, ByVal ip As Double) As Double
        Dim psu As Double = 0.0R
        ' The factor psu falls from 7 at a plasticity index of 14 or less to 4.35 at 35 or more,
        ' interpolated between the listed points; su = psu·N in kN/m², converted to bar. An index
        ' of 20 gives 5.7, so N = 10 gives 57 kN/m², that is 0.57 bar.
        If ip <= 14.0R Then
            psu = 7.0R
        ElseIf ip <= 16.0R Then
            psu = Mat.InterpolaLin(ip, 14.0R, 7.0R, 16.0R, 6.7R)
        ElseIf ip <= 18.0R Then
            psu = Mat.InterpolaLin(ip, 16.0R, 6.7R, 18.0R, 6.2R)
        ElseIf ip <= 20.0R Then
            psu = Mat.InterpolaLin(ip, 18.0R, 6.2R, 20.0R, 5.7R)
        ElseIf ip <= 22.0R Then
            psu = Mat.InterpolaLin(ip, 20.0R, 5.7R, 22.0R, 5.4R)
        ElseIf ip <= 24.0R Then
            psu = Mat.InterpolaLin(ip, 22.0R, 5.4R, 24.0R, 5.2R)
        ElseIf ip <= 26.0R Then
            psu = Mat.InterpolaLin(ip, 24.0R, 5.2R, 26.0R, 4.9R)
        ElseIf ip <= 28.0R Then
            psu = Mat.InterpolaLin(ip, 26.0R, 4.9R, 28.0R, 4.85R)
        ElseIf ip <= 30.0R Then
            psu = Mat.InterpolaLin(ip, 28.0R, 4.85R, 30.0R, 4.7R)
        ElseIf ip <= 32.0R Then
            psu = Mat.InterpolaLin(ip, 30.0R, 4.7R, 32.0R, 4.6R)
        ElseIf ip <= 35.0R Then
            psu = Mat.InterpolaLin(ip, 32.0R, 4.6R, 35.0R, 4.35R)
        Else
            psu = 4.35R
        End If
        Dim su As Double = psu * Nspt
        su = UMis.ConvertiPressione(su, UMis.UnitaPressione.KiloNewtonAlMetro2, UMis.UnitaPressione.Bar)
        Return su
    End Function
    Public Sub TestoSptSuStroud74(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione empirica suggerita da Stroud (1974), fra il valore di N, l'indice di plasticità, e la resistenza al taglio non drenata. Occorre considerate che la relazione tra resistenza a penetrazione e resistenza a taglio non drenata, dipende dal tipo di rottura e dalla velocità di deformazione. ")
        rel.Inserisci("Valida per argille non sensitive sovraconsolidate, di media plasticità.")
    End Sub

#End Region

#End Region

#Region "Correlazioni CPT"

    'Calcola la resistenza alla punta corretta [qt=qc+u2(1-a)] (questa funzione non inserisce le informazioni nella relazione).
    Public Function CptCalcolaQt(ByVal qc As Double, ByVal u2 As Double, ByVal a As Double) As Double
        ' qt = qc + u2·(1 − a) with a capped at 1, so a ratio of 1 or more adds nothing; units
        ' follow the inputs. a = 0.8, qc = 50 and u2 = 5 give 51.
        Dim kt As Double = 1.0R - Min(a, 1.0R)
        Return qc + u2 * kt
    End Function
    'Calcola la resistenza laterale corretta [ft=fs-(u2Asb-u3Ast)/As] (questa funzione non inserisce le informazioni nella relazione).
    Public Function CptCalcolaFt(ByVal fs As Double, ByVal u2 As Double, ByVal u3 As Double, ByVal asl As Double, ByVal asb As Double, ByVal ast As Double) As Double
        ' ft = fs − (u2·asb − u3·ast)/asl in the units of the inputs; the three areas only need
        ' consistent units among themselves. fs = 1, u2 = 2, u3 = 1, asb = 1, ast = 1 and asl = 10
        ' give 0.9.
        Dim qq As Double = (u2 * asb - u3 * ast) / asl
        Return fs - qq
    End Function
    'Calcola il rapporto delle pressioni interstiziali Bq=(u2 - pn)/(qt - s1v0).
    Public Function CptCalcolaBq(ByVal qt As Double, ByVal u2 As Double, ByVal sigv0 As Double, ByVal pn As Double) As Double
        ' Bq = (u2 − pn)/(qt − σv0); u2 3, pn 1, qt 12 and σv0 2 give 0.2, the kind of value
        ' CptSuKarlsrud96 takes as bq.
        Dim DifPress As Double = u2 - pn
        Return DifPress / (qt - sigv0)
    End Function

#Region "Correlazioni per Dr (%)"

    ''' <summary>Restituisce il nome della correlazione.</summary>
    Public Function CptDrNome(ByVal cor As Geo.CptCorrelazioneDr) As String
        ' Display name of each CPT Dr correlation; values not listed give an empty string.
        Select Case cor
            Case Geo.CptCorrelazioneDr.Schmertmann78 : Return "Schmertmann 1978"
            Case Geo.CptCorrelazioneDr.Lancellotta83 : Return "Lancellotta 1983"
            Case Geo.CptCorrelazioneDr.Jamiolkowski85 : Return "Jamiolkowski 1985"
            Case Geo.CptCorrelazioneDr.Baldi86 : Return "Baldi 1986"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Restituisce il simbolo della correlazione.</summary>
    Public Function CptDrSimbolo(ByVal cor As Geo.CptCorrelazioneDr) As String
        ' Short key of each CPT Dr correlation; values not listed give an empty string.
        Select Case cor
            Case Geo.CptCorrelazioneDr.Schmertmann78 : Return "sc78"
            Case Geo.CptCorrelazioneDr.Lancellotta83 : Return "la83"
            Case Geo.CptCorrelazioneDr.Jamiolkowski85 : Return "ja85"
            Case Geo.CptCorrelazioneDr.Baldi86 : Return "ba86"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Inserisce nella relazione descrizione della correlazione.</summary>
    Public Sub CptDrDescrizione(ByVal cor As Geo.CptCorrelazioneDr, ByVal rel As IRelInsTesti)
        ' Dispatches to the matching text writer; a value not listed writes nothing.
        Select Case cor
            Case Geo.CptCorrelazioneDr.Schmertmann78 : Call TestoCptDrSchmertmann78(rel)
            Case Geo.CptCorrelazioneDr.Lancellotta83 : Call TestoCptDrLancellotta83(rel)
            Case Geo.CptCorrelazioneDr.Jamiolkowski85 : Call TestoCptDrJamiolkowski85(rel)
            Case Geo.CptCorrelazioneDr.Baldi86 : Call TestoCptDrBaldi86(rel)
        End Select
    End Sub
    'Schmertmann (1978) per Dr(%).
    Public Function CptDrSchmertmann78(ByVal qc As Double, ByVal sig1v0 As Double) As Double
        ' Both values are converted to kgf/cm²; dr = −97.8 + 36.6·ln qc − 26.9·ln σ with natural
        ' logarithms, clamped to 0–100. qc = 100 and σ = 1 give about 70.75%.
        qc = UMis.ConvertiPressione(qc, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
        sig1v0 = UMis.ConvertiPressione(sig1v0, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
        Dim dr As Double = -97.8R + 36.6R * Log(qc) - 26.9R * Log(sig1v0)
        dr = Max(dr, 0.0R)
        dr = Min(dr, 100.0R)
        Return dr
    End Function
    Public Sub TestoCptDrSchmertmann78(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Schmertmann (1978), fra il valore di q")
        rel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(", la tensione verticale efficace geostatica, ed il valore della densità relativa. Valido per terreni incoerenti in genere.")
    End Sub
    'Lancellotta (1983) per Dr(%).
    Public Function CptDrLancellotta83(ByVal qc As Double, ByVal sig1v0 As Double) As Double
        ' Both inputs are multiplied by 100 to kPa; dr = 68·(log10(qc/√(100·σ)) − 1), clamped to
        ' 0–100. At σ = 100 kPa the root is 100, so qc = 10000 kPa gives 68·(2 − 1) = 68%.
        qc *= 100.0R 'da bar a kPa
        sig1v0 *= 100.0R 'da bar a kPa
        Dim dr As Double = 68.0R * (Log10(qc / Sqrt(100.0R * sig1v0)) - 1.0R)
        dr = Max(dr, 0.0R)
        dr = Min(dr, 100.0R)
        Return dr
    End Function
    Public Sub TestoCptDrLancellotta83(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Lancellotta (1983), fra il valore di q")
        rel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(", la tensione verticale efficace geostatica, ed il valore della densità relativa. Valido per terreni incoerenti in genere.")
    End Sub
    'Jamiolkowski (1985) per Dr(%): sabbie silicee non cementate e di recente deposizione (NC).
    Public Function CptDrJamiolkowski85(ByVal qc As Double, ByVal sig1v0 As Double) As Double
        ' Both values are converted to t/m²; dr = −98 + 66·log10(qc/√σ), clamped to 0–100. qc =
        ' 1000 and σ = 100 give log10 100 = 2, that is 34%.
        qc = UMis.ConvertiPressione(qc, UMis.UnitaPressione.Bar, UMis.UnitaPressione.TonnellataForzaAlMetro2)
        sig1v0 = UMis.ConvertiPressione(sig1v0, UMis.UnitaPressione.Bar, UMis.UnitaPressione.TonnellataForzaAlMetro2)
        Dim dr As Double = -98.0R + 66.0R * Log10(qc / Sqrt(sig1v0))
        dr = Max(dr, 0.0R)
        dr = Min(dr, 100.0R)
        Return dr
    End Function
    Public Sub TestoCptDrJamiolkowski85(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Jamiolkowski (1985), fra il valore di q")
        rel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(", la tensione verticale efficace geostatica, ed il valore della densità relativa. Valido per sabbie silicee non cementate, di recente deposizione, normalconsolidate.")
    End Sub
    'Baldi (1986) per Dr(%).
    Public Function CptDrBaldi86(ByVal qc As Double, ByVal sig1vm As Double, ByVal ts As Integer) As Double
        ' ts 0 and 1 select the constants a, b and c; other ts return 0. With both values in kPa,
        ' dr = (100/c)·ln(qc/(a·σ^b)), clamped to 0–100. For ts 0, σ = 100 kPa and qc = 10000 kPa:
        ' a·σ^b ≈ 157·12.59 ≈ 1976, ln 5.06 ≈ 1.62, times 41.5 gives about 67%.
        Dim a, b, c As Double
        Select Case ts
            Case 0
                a = 157.0R
                b = 0.55R
                c = 2.41R
            Case 1
                a = 181.0R
                b = 0.55R
                c = 2.61R
            Case Else : Return 0.0R
        End Select
        qc *= 100.0R
        sig1vm *= 100.0R
        Dim dr As Double = (100.0R / c) * Log(qc / (a * (sig1vm ^ b)))
        dr = Max(dr, 0.0R)
        dr = Min(dr, 100.0R)
        Return dr
    End Function
    Public Sub TestoCptDrBaldi86(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Baldi (1986), fra il valore di q")
        rel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(", la tensione verticale efficace geostatica, ed il valore della densità relativa. Valido per sabbie normalconsolidate e sovraconsolidate.")
    End Sub

#End Region

#Region "Correlazioni CPT per Fi (in gradi) in sabbia"

    ''' <summary>Restituisce il nome della correlazione.</summary>
    Public Function CptFiNome(ByVal cor As Geo.CptCorrelazioneFi) As String
        Select Case cor
            Case Geo.CptCorrelazioneFi.DurgunogluMitchell75 : Return "Durgunoglu Mitchell 1975"
            Case Geo.CptCorrelazioneFi.RobertsonCampanella83 : Return "Robertson Campanella 1983"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Restituisce il simbolo della correlazione.</summary>
    Public Function CptFiSimbolo(ByVal cor As Geo.CptCorrelazioneFi) As String
        Select Case cor
            Case Geo.CptCorrelazioneFi.DurgunogluMitchell75 : Return "dm75"
            Case Geo.CptCorrelazioneFi.RobertsonCampanella83 : Return "rc83"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Inserisce nella relazione descrizione della correlazione.</summary>
    Public Sub CptFiDescrizione(ByVal cor As Geo.CptCorrelazioneFi, ByVal rel As IRelInsTesti)
        Select Case cor
            Case Geo.CptCorrelazioneFi.DurgunogluMitchell75 : Call TestoCptFiDurgunogluMitchell75(rel)
            Case Geo.CptCorrelazioneFi.RobertsonCampanella83 : Call TestoCptFiRobertsonCampanella83(rel)
        End Select
    End Sub
    'Durgunoglu e Mitchell (1975) Fi=f(qc, sv0).
    Public Function CptFiDurgunogluMitchell75(ByVal qc As Double, ByVal sig1v0 As Double) As Double
        ' Both values in kgf/cm²; non-positive input returns 0 before any logarithm. φ = 14.4 +
        ' 4.8·ln qc − 4.5·ln σ, floored at 0; qc = 100 and σ = 1 give about 36.5 degrees.
        qc = UMis.ConvertiPressione(qc, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
        sig1v0 = UMis.ConvertiPressione(sig1v0, UMis.UnitaPressione.Bar, UMis.UnitaPressione.KiloGrammoForzaAlCentimetro2)
        If qc <= 0.0R OrElse sig1v0 <= 0.0R Then Return 0.0R
        Dim fi As Double = 14.4R + 4.8R * Log(qc) - 4.5R * Log(sig1v0)
        Return Max(fi, 0.0R)
    End Function
    Public Sub TestoCptFiDurgunogluMitchell75(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Durgunoglu e Mitchell (1975), fra il valore di q")
        rel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(", la tensione verticale efficace geostatica, ed il valore dell'angolo di resistenza al taglio di picco. Valido per sabbie prevalentemente quarzose, normalconsolidate e non cementate.")
    End Sub
    'Robertson e Campanella (1983) Fi(°)=f(qc, sv0).
    Public Function CptFiRobertsonCampanella83(ByVal qc As Double, ByVal sig1v0 As Double) As Double
        ' Stress in kPa, qc in MPa. Each ficv line is the stress at which the angle takes a given
        ' value, growing linearly with qc from 0; the angle falls from 48 to 30 in 2-degree steps
        ' as stress passes successive lines. At qc = 10 MPa the lines sit at 18, 31, 50, 80, 125,
        ' 181.8, 285.7, 400, 500 and 800 kPa, so σ = 50 kPa gives 44 degrees.
        sig1v0 *= 100.0R 'da bar a kPa
        qc *= 0.1R 'da bar a MPa
        Dim ficv250 As Double = Mat.InterpolaLin(qc, 0.0R, 0.0R, 50.0R, 90.0R)
        Dim ficv200 As Double = Mat.InterpolaLin(qc, 0.0R, 0.0R, 50.0R, 155.0R)
        Dim ficv150 As Double = Mat.InterpolaLin(qc, 0.0R, 0.0R, 50.0R, 250.0R)
        Dim ficv100 As Double = Mat.InterpolaLin(qc, 0.0R, 0.0R, 50.0R, 400.0R)
        Dim ficv060 As Double = Mat.InterpolaLin(qc, 0.0R, 0.0R, 32.0R, 400.0R)
        Dim ficv040 As Double = Mat.InterpolaLin(qc, 0.0R, 0.0R, 22.0R, 400.0R)
        Dim ficv030 As Double = Mat.InterpolaLin(qc, 0.0R, 0.0R, 14.0R, 400.0R)
        Dim ficv022 As Double = Mat.InterpolaLin(qc, 0.0R, 0.0R, 10.0R, 400.0R)
        Dim ficv017 As Double = Mat.InterpolaLin(qc, 0.0R, 0.0R, 8.0R, 400.0R)
        Dim ficv011 As Double = Mat.InterpolaLin(qc, 0.0R, 0.0R, 5.0R, 400.0R)
        ' With qc = 0 every line sits at 0, so zero stress returns 48 and any positive stress runs
        ' past all lines to 30.
        If sig1v0 <= ficv250 Then Return 48.0R
        If sig1v0 <= ficv200 Then Return Mat.InterpolaLin(sig1v0, ficv250, 48.0R, ficv200, 46.0R)
        If sig1v0 <= ficv150 Then Return Mat.InterpolaLin(sig1v0, ficv200, 46.0R, ficv150, 44.0R)
        If sig1v0 <= ficv100 Then Return Mat.InterpolaLin(sig1v0, ficv150, 44.0R, ficv100, 42.0R)
        If sig1v0 <= ficv060 Then Return Mat.InterpolaLin(sig1v0, ficv100, 42.0R, ficv060, 40.0R)
        If sig1v0 <= ficv040 Then Return Mat.InterpolaLin(sig1v0, ficv060, 40.0R, ficv040, 38.0R)
        If sig1v0 <= ficv030 Then Return Mat.InterpolaLin(sig1v0, ficv040, 38.0R, ficv030, 36.0R)
        If sig1v0 <= ficv022 Then Return Mat.InterpolaLin(sig1v0, ficv030, 36.0R, ficv022, 34.0R)
        If sig1v0 <= ficv017 Then Return Mat.InterpolaLin(sig1v0, ficv022, 34.0R, ficv017, 32.0R)
        If sig1v0 <= ficv011 Then Return Mat.InterpolaLin(sig1v0, ficv017, 32.0R, ficv011, 30.0R)
        Return 30.0R
    End Function
    Public Sub TestoCptFiRobertsonCampanella83(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Robertson e Campanella (1983), fra il valore di q")
        rel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(", la tensione verticale efficace geostatica, ed il valore dell'angolo di resistenza al taglio di picco. Valido per sabbie normalconsolidate.")
    End Sub

#End Region

#Region "Correlazioni CPT per il modulo di elasticità Mo"

    'Jamiolkowski e altri (1987) Modulo di elasticità (MPa) da qc (MPa).
    Public Function SptModElJamiolkowski87(ByVal qc As Double, ByVal ts As Integer, Optional ByVal c_min_max As Double = 0.5R) As Double
        ' Multiplier of qc chosen within the range for ts (2.5–4, 4–6 or 6–10) by c_min_max; other
        ' ts return 0. ts 1 at the default 0.5 returns 5·qc, in the units of qc.
        Dim mina, maxa As Double
        Select Case ts
            Case 0 : mina = 2.5R : maxa = 4.0R
            Case 1 : mina = 4.0R : maxa = 6.0R
            Case 2 : mina = 6.0R : maxa = 10.0R
            Case Else : Return 0.0R
        End Select
        Return (mina + c_min_max * (maxa - mina)) * qc
    End Function

#End Region

#Region "Correlazioni CPT per il modulo di elasticità a piccola deformazione Go"

    'Rix e Stokoe (1992).
    Public Function CptModG0RixStokoe92(ByVal qc As Double, ByVal sig1v0 As Double) As Double
        ' Both values in kPa; Gmax = qc·1634·(qc/√σ)^−0.75, returned in bar. qc = 10000 and σ =
        ' 100 give a ratio of 1000, a factor of about 9.19 and Gmax ≈ 91880 kPa, about 919 bar.
        qc *= 100.0R 'da bar a kPa
        sig1v0 *= 100.0R 'da bar a kPa
        'Gmax=1634* (qc/Sqrt{sig1v0})^-0.75
        Dim q As Double = 1634.0R * (qc / Sqrt(sig1v0)) ^ -0.75R
        Dim gm As Double = qc * q
        Return gm / 100.0R 'conversione da kPa a bar
    End Function

#End Region

#Region "Correlazioni CPT per Vs"

    ''' <summary>Restituisce il nome della correlazione.</summary>
    Public Function CptVsNome(ByVal cor As Geo.CptCorrelazioneVs) As String
        ' Display name of the CPT Vs correlation; values not listed give an empty string.
        Select Case cor
            Case Geo.CptCorrelazioneVs.RixStokoe92 : Return "Rix Stokoe 1992"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Restituisce il simbolo della correlazione.</summary>
    Public Function CptVsSimbolo(ByVal cor As Geo.CptCorrelazioneVs) As String
        ' Short key of the CPT Vs correlation; values not listed give an empty string.
        Select Case cor
            Case Geo.CptCorrelazioneVs.RixStokoe92 : Return "rs92"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Inserisce nella relazione descrizione della correlazione.</summary>
    Public Sub CptVsDescrizione(ByVal cor As Geo.CptCorrelazioneVs, ByVal rel As IRelInsTesti)
        ' Dispatches to the text writer; a value not listed writes nothing.
        Select Case cor
            Case Geo.CptCorrelazioneVs.RixStokoe92 : Call TestoCptVsRixStokoe92(rel)
        End Select
    End Sub
    'Rix e Stokoe (1992).
    Public Function CptVsRixStokoe92(ByVal qc As Double, ByVal gt As Double, ByVal sig1v0 As Double) As Double
        ' G0 from CptModG0RixStokoe92 is converted from bar to Pa and unit weight to N/m³;
        ' dividing the weight by Fis.gn gives density, and Vs = √(G0/ρ) in m/s is returned in
        ' cm/s.
        Dim go As Double = CptModG0RixStokoe92(qc, sig1v0)
        go = UMis.ConvertiPressione(go, UMis.UnitaPressione.Bar, UMis.UnitaPressione.Pascal)
        gt = UMis.ConvertiPesoDiVolume(gt, UMis.UnitaPesoDiVolume.DecaNewtonAlCentimetro3, UMis.UnitaPesoDiVolume.NewtonAlMetro3)
        Dim rapp As Double = gt / Fis.gn
        Dim vs As Double = Sqrt(go / rapp)
        Return vs * 100.0R 'da m/s a cm/s
    End Function
    Public Sub TestoCptVsRixStokoe92(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Rix e Stokoe (1992), fra il valore di q")
        rel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(", la tensione verticale efficace geostatica, ed il valore della velocità delle onde di taglio Vs. Valido per terreni in genere. ")
        rel.Inserisci("La stima indiretta di Vs con correlazioni empiriche risente di notevole incertezza (taratura dei parametri per il sito analizzato), dovrebbe sempre essere limitata a valutazioni di prima approssimazione, e sostituita in seguito dalla misura diretta di Vs con prove geofisiche di tipo sismico.")
    End Sub

#End Region

#Region "Correlazioni CPT per Su (kPa) in argille sature"

    ''' <summary>Restituisce il nome della correlazione.</summary>
    Public Function CptSuNome(ByVal cor As Geo.CptCorrelazioneSu) As String
        ' Display name of each CPT Su correlation; values not listed give an empty string.
        Select Case cor
            Case Geo.CptCorrelazioneSu.Agi77 : Return "AGI 1977"
            Case Geo.CptCorrelazioneSu.Baligh80 : Return "Baligh 1980"
            Case Geo.CptCorrelazioneSu.Senneset82 : Return "Senneset 1982"
            Case Geo.CptCorrelazioneSu.Karlsrud96 : Return "Karlsrud 1996"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Restituisce il simbolo della correlazione.</summary>
    Public Function CptSuSimbolo(ByVal cor As Geo.CptCorrelazioneSu) As String
        ' Short key of each CPT Su correlation; values not listed give an empty string.
        Select Case cor
            Case Geo.CptCorrelazioneSu.Agi77 : Return "ag77"
            Case Geo.CptCorrelazioneSu.Baligh80 : Return "ba80"
            Case Geo.CptCorrelazioneSu.Senneset82 : Return "se82"
            Case Geo.CptCorrelazioneSu.Karlsrud96 : Return "ka96"
            Case Else : Return String.Empty
        End Select
    End Function
    ''' <summary>Inserisce nella relazione descrizione della correlazione.</summary>
    Public Sub CptSuDescrizione(ByVal cor As Geo.CptCorrelazioneSu, ByVal rel As IRelInsTesti)
        ' Dispatches to the matching text writer; a value not listed writes nothing.
        Select Case cor
            Case Geo.CptCorrelazioneSu.Agi77 : Call TestoCptSuAgi77(rel)
            Case Geo.CptCorrelazioneSu.Baligh80 : Call TestoCptSuBaligh80(rel)
            Case Geo.CptCorrelazioneSu.Senneset82 : Call TestoCptSuSenneset82(rel)
            Case Geo.CptCorrelazioneSu.Karlsrud96 : Call TestoCptSuKarlsrud96(rel)
        End Select
    End Sub
    'Argille (1977 Raccomandazioni AGI).
    Public Function CptSuAgi77(ByVal qc As Double, ByVal c_min_max As Double) As Double
        ' The cone factor falls from 25 at c_min_max 0 to 15 at 1, so c 0.5 gives 20; su = qc/nk
        ' in the units of qc.
        Dim nk As Double = 25.0R + c_min_max * (15 - 25.0R)
        Return qc / nk
    End Function
    Public Sub TestoCptSuAgi77(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione ricavata dalle raccomandazioni dell'Associazione Geotecnica Italiana (1977), fra il valore di q")
        rel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(" (o q")
        rel.Inserisci("t", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(" per piezometro), ed un coefficiente adimensionale del carico limite (compreso tra 15 e 25). Valida per terreni coesivi saturi, fuorchè per argille sensitive, argille sovraconsolidate fessurate, limi di bassa platicità.")
    End Sub
    'Baligh e altri (1980).
    Public Function CptSuBaligh80(ByVal qc As Double, ByVal sigv0 As Double, ByVal nk As Double) As Double
        ' su = (qc − σv0)/nk in the units of qc, with the cone factor supplied by the caller.
        Return (qc - sigv0) / nk
    End Function
    Public Sub TestoCptSuBaligh80(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Baligh e altri (1980), fra il valore di q")
        rel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(", ed un fattore del cono adimensionale variabile in generale tra 5 e 21, crescente con l'indice di plasticità. Valido per argille da tenere a consolidate.")
    End Sub
    'Senneset e altri (1982).
    Public Function CptSuSenneset82(ByVal qt As Double, ByVal u2 As Double, ByVal nke As Double) As Double
        ' Effective cone resistance qt − u2 divided by nke; this is also the final step of
        ' CptSuKarlsrud96.
        Dim sc As Double = qt - u2
        Return sc / nke
    End Function
    Public Sub TestoCptSuSenneset82(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Senneset (1982), fra il valore di q")
        rel.Inserisci("t", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(" (resistenza alla punta corretta), la pressione interstiziale dietro il cono u")
        rel.Inserisci("2", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(", ed un fattore del cono adimensionale variabile in generale tra 6 e 12. Valido per argille da tenere a consolidate.")
    End Sub
    'Karlsrud e altri (1996).
    Public Function CptSuKarlsrud96(ByVal qt As Double, ByVal u2 As Double, ByVal bq As Double, ByVal c_min_max As Double) As Double
        ' Bounds of the cone factor from Bq: the lower one is 10 up to 0.25 and falls linearly to
        ' 1.7 at 0.95, the upper one is 12 up to 0.35 and falls to 2 at 1.0, both flat beyond, and
        ' c_min_max picks between them. Bq 0.6 gives about 5.85 and 8.15, c 0.5 gives 7.0, so qt −
        ' u2 = 7 yields su = 1.
        Dim nkmin As Double
        If bq <= 0.25R Then
            nkmin = 10.0R
        ElseIf bq <= 0.95R Then
            nkmin = 10.0R + (bq - 0.25R) * (1.7R - 10.0R) / (0.95R - 0.25R)
        Else
            nkmin = 1.7R
        End If
        Dim nkmax As Double
        If bq <= 0.35R Then
            nkmax = 12.0R
        ElseIf bq <= 1.0R Then
            nkmax = 12.0R + (bq - 0.35R) * (2.0R - 12.0R) / (1.0R - 0.35R)
        Else
            nkmax = 2.0R
        End If
        Dim nke As Double = nkmin + c_min_max * (nkmax - nkmin)
        Return CptSuSenneset82(qt, u2, nke)
    End Function
    Public Sub TestoCptSuKarlsrud96(ByVal rel As IRelInsTesti)
        rel.Inserisci("Correlazione sviluppata da Karlsrud (1996), fra il valore di q")
        rel.Inserisci("t", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(" (resistenza alla punta corretta), la pressione interstiziale dietro il cono u")
        rel.Inserisci("2", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(", ed un fattore del cono adimensionale stimato in funzione del rapporto delle pressioni interstiziali B")
        rel.Inserisci("q", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(". Valido per argille da tenere a consolidate.")
    End Sub

#End Region

#End Region

#Region "Correlazioni per prove con Dl"

    'Resistenza dinamica unitaria Rd.
    Public Function DpResistenzaRd(ByVal m As Double, ByVal h As Double, ByVal a As Double, ByVal e As Double) As Double
        ' Converts height and penetration from cm and area from cm² to SI, then Rd =
        ' m·Fis.gn·h/(a·e) in Pa with m in kg, returned in bar. m = 10, h = 50, a = 10 and e = 1
        ' give 5·10⁵·gn Pa, about 49 bar if gn is standard gravity.
        h = h / 100.0R 'da cm a m
        a = a / 10000.0R 'da cm2 a m2
        e = e / 100.0R 'da cm a m
        Dim num As Double = m * Fis.gn * h
        Dim den As Double = a * e
        Dim rd As Double = num / den
        rd = UMis.ConvertiPressione(rd, UMis.UnitaPressione.Pascal, UMis.UnitaPressione.Bar)
        Return rd
    End Function
    'Resistenza dinamica unitaria corretta della punta Qd.
    Public Function DpResistenzaQd(ByVal m As Double, ByVal m1 As Double, ByVal h As Double, ByVal a As Double, ByVal e As Double) As Double
        Dim rd As Double = DpResistenzaRd(m, h, a, e)
        ' Scales Rd by m/(m + m1), so equal masses halve it and m1 = 0 leaves Rd unchanged.
        Dim qd As Double = rd * m / (m + m1)
        Return qd
    End Function
    'Calcola il coefficiente di correzione per il rendimento.
    Public Function DpCorrezioneRendimento(ByVal era As Double, Optional ByVal erb As Double = 60.0R) As Double
        ' Same ratio as SptCorrezioneRendimentoSchmertmann79: actual efficiency over reference
        ' efficiency.
        Return era / erb
    End Function
    'Stenzel (1978).
    Public Function DpDrStenzel78(ByVal N10 As Double, ByVal ts As Integer) As Double
        ' Natural logarithm of N10 with intercept and slope chosen by ts 0 to 4; other ts return
        ' 0. Unlike the other Dr functions the result is neither clamped nor scaled to percent; ts
        ' 0 with N10 = 10 gives 0.15 + 0.26·2.303 ≈ 0.749.
        Select Case ts
            Case 0 : Return 0.15R + 0.26R * Log(N10)
            Case 1 : Return 0.1R + 0.435R * Log(N10)
            Case 2 : Return 0.21R + 0.23R * Log(N10)
            Case 3 : Return 0.23R + 0.38R * Log(N10)
            Case 4 : Return -0.14R + 0.55R * Log(N10)
            Case Else : Return 0.0R
        End Select
    End Function

#End Region

#Region "Strutture di utilizzazione generica"

    ''' <summary>
    ''' Sends the same Errore text to the report, as a red paragraph, and to the listener at Critico
    ''' level; either target may be Nothing and is then skipped.
    ''' </summary>
    Friend Sub SegnalaErroreRelMsg(ByVal txt As String, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso)
        If rel IsNot Nothing Then
            Dim p As New RelEParagrafo(rel.Relazione)
            p.Inserisci(String.Format("Errore: {0}.", txt), New RelStileTes(System.Drawing.Color.Red, False, True))
        End If
        If eer IsNot Nothing Then eer.Errore(String.Format("Errore: {0}.", txt), Err.LivelloErrore.Critico)
    End Sub

#End Region

#Region "SPT"

    ''' <summary>Calcola tutti i coefficienti correttivi in vigore.</summary>
    ''' <param name="str">Stratigrafia.</param>
    ''' <param name="spt">Strumento.</param>
    ''' <param name="z">Quota di riferimento.</param>
    ''' <param name="opz">Metodi da utilizzare.</param>
    Friend Sub CalcolaCoefficientiCorrezione(ByVal str As IGeoSondaggioVerticale, ByVal spt As GeoDatiStrumentoSpt, ByVal z As Double, _
                                                   ByVal opz As GeoInterpretazione.OpzCalcoloSpt, _
                                                   ByRef cb As Double, ByRef cr As Double, ByRef cs As Double, ByRef ce As Double, ByRef cn As Double)
        ' Passes no forced Ce or Cn method, so only the methods chosen in opz apply, and the
        ' reference efficiency 60 matters only if opz selects Schmertmann79.
        CalcolaCoefficientiCorrezione(str, spt, z, opz, Geo.SptCorrezioneCe.Nessuno, 60.0R, Geo.SptCorrezioneCn.Nessuno, _
                                      cb, cr, cs, ce, cn)
    End Sub
    ''' <summary>Calcola tutti i coefficienti correttivi in vigore.</summary>
    ''' <param name="str">Stratigrafia.</param>
    ''' <param name="spt">Strumento.</param>
    ''' <param name="z">Quota di riferimento.</param>
    ''' <param name="opz">Metodi da utilizzare.</param>
    ''' <param name="cb">Coefficiente di correzione per il diametro del foro.</param>
    ''' <param name="cr">Coefficiente di correzione per la lunghezza delle aste.</param>
    ''' <param name="cs">Coefficiente di correzione per il campionatore Cs.</param>
    ''' <param name="ce">Coefficiente di correzione per energia trasferita.</param>
    ''' <param name="cn">Coefficiente di correzione per la pressione.</param>
    Friend Sub CalcolaCoefficientiCorrezione(ByVal str As IGeoSondaggioVerticale, ByVal spt As GeoDatiStrumentoSpt, ByVal z As Double, _
                                                   ByVal opz As GeoInterpretazione.OpzCalcoloSpt, _
                                                   ByVal fce As Geo.SptCorrezioneCe, ByVal fce_re As Double, ByVal fcn As Geo.SptCorrezioneCn, _
                                                   ByRef cb As Double, ByRef cr As Double, ByRef cs As Double, ByRef ce As Double, ByRef cn As Double)
        'Coefficiente Cb
        cb = 1.0R
        ' Each coefficient starts at 1, so a method left at Nessuno leaves the product in the
        ' callers unchanged.
        If opz.MetCoefCb = Geo.SptCorrezioneCb.Skempton86 Then
            cb = SptCorrezioneForoSkempton86(spt.DiametroForo)
        End If
        'Coefficiente Cr
        cr = 1.0R
        If opz.MetCoefCr = Geo.SptCorrezioneCr.Skempton86 Then
            ' Rod length is taken as ZCampagna − z, floored at 0, and SptCorrezioneAsteSkempton86
            ' reads it in cm.
            cr = SptCorrezioneAsteSkempton86(Max(str.ZCampagna - z, 0.0R))
        End If
        'Coefficiente Cs
        cs = 1.0R
        If opz.MetCoefCs = Geo.SptCorrezioneCs.Skempton86 Then
            ' A sampler without liner gives 1.2, tc 1 with 0.5, and a standard sampler gives 1.0;
            ' any other tip type keeps 1.
            If spt.TipoPunta = Geo.SptTipoPunta.CampionatoreSenzaPortaCampione Then
                cs = SptCorrezionePortacampioneSkempton86(1, 0.5R)
            ElseIf spt.TipoPunta = Geo.SptTipoPunta.Campionatore Then
                cs = SptCorrezionePortacampioneSkempton86(0, 0.5R)
            End If
        End If
        'Coefficiente Ce
        ce = 1.0R
        ' The method in opz wins, and the fallback fce is used only when opz says Nessuno.
        ' CalcolaN60 passes Schmertmann79, so the efficiency correction applies even with fresh
        ' options.
        Dim cef As Geo.SptCorrezioneCe = opz.MetCoefCe
        If cef = Geo.SptCorrezioneCe.Nessuno Then cef = fce
        ' When the instrument efficiency equals the reference exactly, ce stays 1; otherwise ce =
        ' efficiency/reference, so 45 over 60 gives 0.75.
        If cef = Geo.SptCorrezioneCe.Schmertmann79 AndAlso spt.Rendimento <> fce_re Then
            ce = SptCorrezioneRendimentoSchmertmann79(spt.Rendimento, fce_re)
        End If
        'Coefficiente Cn
        cn = 1.0R
        Dim cnf As Geo.SptCorrezioneCn = opz.MetCoefCn
        If cnf = Geo.SptCorrezioneCn.Nessuno Then cnf = fcn
        ' Both Cn methods need the vertical stress at z from str.TensSigma1v, which they read in
        ' bar.
        If cnf = Geo.SptCorrezioneCn.LiaoWhitman86 Then
            Dim sig1v0 As Double = str.TensSigma1v(z)
            cn = SptCorrezionePressioneLiaoWhitman86(sig1v0)
        ElseIf cnf = Geo.SptCorrezioneCn.Skempton86 Then
            Dim sig1v0 As Double = str.TensSigma1v(z)
            'Dato stratigrafico
            Dim asub As Double = 1.5
            Dim i As Integer = Geo.IndiceStratoQuota(str, z)
            If i >= 0 AndAlso str.StratoInd(i).Tipo = Geo.TipoTerreno.Terreno Then
                Select Case str.StratoInd(i).ClasseTerreno.Sottogruppo
                    Case GeoClasseTerreno.SUSottoGruppo.GW _
                            , GeoClasseTerreno.SUSottoGruppo.GP _
                            , GeoClasseTerreno.SUSottoGruppo.GM _
                            , GeoClasseTerreno.SUSottoGruppo.GC
                        asub = 2.0
                    Case GeoClasseTerreno.SUSottoGruppo.SM _
                            , GeoClasseTerreno.SUSottoGruppo.SC
                        asub = 1.0
                End Select
            End If
            'Coefficiente
            cn = SptCorrezionePressioneSkempton86(sig1v0, asub)
        End If
    End Sub
    ''' <summary>
    ''' Raw N times all five coefficients, using only the methods chosen in opz; with fresh options
    ''' the result equals nspt.
    ''' </summary>
    Friend Function CalcolaNspt(ByVal str As IGeoSondaggioVerticale, ByVal nspt As Double, ByVal z As Double, ByVal ds As GeoDatiStrumentoSpt, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        Dim cb, cr, cn, cs, ce As Double
        CalcolaCoefficientiCorrezione(str, ds, z, opz, cb, cr, cs, ce, cn)
        Return nspt * cb * cr * cs * ce * cn
    End Function
    Friend Function CalcolaNspt(ByVal str As IGeoSondaggioVerticale, ByVal spt As IGeoProvaSPT, ByVal i As Integer, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        ' Reads the blow count of reading i with Geo.NInd and uses the test's indexer value spt(i)
        ' as the depth z.
        Return CalcolaNspt(str, Geo.NInd(spt, i), spt(i), spt.DatiStrumento, opz)
    End Function
    ''' <summary>
    ''' The label reflects the options alone: Ce and Cn both active give N1,60, only Ce gives N60,
    ''' only Cn gives N1,spt, neither gives Nspt; Cb, Cr and Cs do not change it. The value is
    ''' formatted with one decimal.
    ''' </summary>
    Friend Sub TestoNspt(ByVal nspt As Double, ByVal opz As GeoInterpretazione.OpzCalcoloSpt, ByVal rel As IRelInsTesti, ByVal opr As UMisConvenzioni)
        rel.Inserisci("N")
        If opz.MetCoefCe <> Geo.SptCorrezioneCe.Nessuno AndAlso opz.MetCoefCn <> Geo.SptCorrezioneCn.Nessuno Then
            rel.Inserisci("1,60", RelStileTes.RelPosTesto.Pedice)
        ElseIf opz.MetCoefCe <> Geo.SptCorrezioneCe.Nessuno Then
            rel.Inserisci("60", RelStileTes.RelPosTesto.Pedice)
        ElseIf opz.MetCoefCn <> Geo.SptCorrezioneCn.Nessuno Then
            rel.Inserisci("1,spt", RelStileTes.RelPosTesto.Pedice)
        Else
            rel.Inserisci("spt", RelStileTes.RelPosTesto.Pedice)
        End If
        rel.Inserisci(String.Format(" = {0:N1}", nspt))
    End Sub
    'N60
    Friend Function CalcolaN60(ByVal str As IGeoSondaggioVerticale, ByVal nspt As Double, ByVal z As Double, ByVal ds As GeoDatiStrumentoSpt, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        Dim cb, cr, cn, cs, ce As Double
        ' Forces Schmertmann79 against 60 when opz has no Ce method, and leaves cn out of the
        ' product even if opz requests it. A raw N of 20 at 45% efficiency with the other factors
        ' at 1 gives 15.
        CalcolaCoefficientiCorrezione(str, ds, z, opz, Geo.SptCorrezioneCe.Schmertmann79, 60.0R, Geo.SptCorrezioneCn.Nessuno, _
                                      cb, cr, cs, ce, cn)
        Return nspt * cb * cr * cs * ce
    End Function
    Friend Function CalcolaN60(ByVal str As IGeoSondaggioVerticale, ByVal spt As IGeoProvaSPT, ByVal i As Integer, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        Return CalcolaN60(str, Geo.NInd(spt, i), spt(i), spt.DatiStrumento, opz)
    End Function
    Friend Sub TestoN60(ByVal n60 As Double, ByVal opz As GeoInterpretazione.OpzCalcoloSpt, ByVal rel As IRelInsTesti, ByVal opr As UMisConvenzioni)
        rel.Inserisci("N")
        rel.Inserisci("60", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(String.Format(" = {0:N1}", n60))
    End Sub
    'N160
    Friend Function CalcolaN160(ByVal str As IGeoSondaggioVerticale, ByVal nspt As Double, ByVal z As Double, ByVal ds As GeoDatiStrumentoSpt, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        Dim cb, cr, cn, cs, ce As Double
        ' Forces Liao–Whitman Cn when opz has none and includes it in the product; at 4 bar Cn is
        ' 0.5, so an N60 of 15 becomes 7.5.
        CalcolaCoefficientiCorrezione(str, ds, z, opz, Geo.SptCorrezioneCe.Schmertmann79, 60.0R, Geo.SptCorrezioneCn.LiaoWhitman86, _
                                      cb, cr, cs, ce, cn)
        Return nspt * cb * cr * cs * ce * cn
    End Function
    Public Function CalcolaN160(ByVal str As IGeoSondaggioVerticale, ByVal spt As IGeoProvaSPT, ByVal i As Integer, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        Return CalcolaN160(str, Geo.NInd(spt, i), spt(i), spt.DatiStrumento, opz)
    End Function
    Friend Sub TestoN160(ByVal n160 As Double, ByVal opz As GeoInterpretazione.OpzCalcoloSpt, ByVal rel As IRelInsTesti, ByVal opr As UMisConvenzioni)
        rel.Inserisci("N")
        rel.Inserisci("1,60", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(String.Format(" = {0:N1}", n160))
    End Sub
    'N78, il dato e' corretto per l'energia trasferita
    Friend Function CalcolaN78(ByVal str As IGeoSondaggioVerticale, ByVal nspt As Double, ByVal z As Double, ByVal ds As GeoDatiStrumentoSpt, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        Dim cb, cr, cn, cs, ce As Double
        ' Like CalcolaN60 but against a reference of 78: N 20 at 60% efficiency gives 20·60/78 ≈
        ' 15.4.
        CalcolaCoefficientiCorrezione(str, ds, z, opz, Geo.SptCorrezioneCe.Schmertmann79, 78.0R, Geo.SptCorrezioneCn.Nessuno, _
                                      cb, cr, cs, ce, cn)
        Return nspt * cb * cr * cs * ce
    End Function
    Friend Function CalcolaN78(ByVal str As IGeoSondaggioVerticale, ByVal spt As IGeoProvaSPT, ByVal i As Integer, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        Return CalcolaN78(str, Geo.NInd(spt, i), spt(i), spt.DatiStrumento, opz)
    End Function
    Friend Sub TestoN78(ByVal n78 As Double, ByVal opz As GeoInterpretazione.OpzCalcoloSpt, ByVal rel As IRelInsTesti, ByVal opr As UMisConvenzioni)
        rel.Inserisci("N")
        rel.Inserisci("78", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(String.Format(" = {0:N1}", n78))
    End Sub
    'N178
    Friend Function CalcolaN178(ByVal str As IGeoSondaggioVerticale, ByVal nspt As Double, ByVal z As Double, ByVal ds As GeoDatiStrumentoSpt, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        Dim cb, cr, cn, cs, ce As Double
        ' N78 times Cn, with Liao–Whitman forced when opz has no Cn method.
        CalcolaCoefficientiCorrezione(str, ds, z, opz, Geo.SptCorrezioneCe.Schmertmann79, 78.0R, Geo.SptCorrezioneCn.LiaoWhitman86, _
                                      cb, cr, cs, ce, cn)
        Return nspt * cb * cr * cs * ce * cn
    End Function
    Friend Function CalcolaN178(ByVal str As IGeoSondaggioVerticale, ByVal spt As IGeoProvaSPT, ByVal i As Integer, ByVal opz As GeoInterpretazione.OpzCalcoloSpt) As Double
        Return CalcolaN178(str, Geo.NInd(spt, i), spt(i), spt.DatiStrumento, opz)
    End Function
    Friend Sub TestoN178(ByVal n178 As Double, ByVal opz As GeoInterpretazione.OpzCalcoloSpt, ByVal rel As IRelInsTesti, ByVal opr As UMisConvenzioni)
        rel.Inserisci("N")
        rel.Inserisci("1,78", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(String.Format("={0:N1}", n178))
    End Sub

#End Region

#Region "CPT"

    ''' <summary>Correzione della resistenza alla punta con il metodo specificato.</summary>
    Friend Function CalcolaQc(ByVal str As IGeoSondaggioVerticale, ByVal qc As Double, ByVal u2 As Double, ByVal z As Double, ByVal ds As GeoDatiStrumentoCpt, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        ' Corrects only when the tip is a piezocone and the option is U2RapportoAree; otherwise qc
        ' is returned unchanged. The area ratio is capped at 1 here and again inside CptCalcolaQt.
        If ds.TipoPunta = Geo.CptTipoPunta.Piezocono AndAlso opz.MetCorrezioneQc = Geo.CptuCorrezioneQc.U2RapportoAree Then
            Return CptCalcolaQt(qc, u2, Min(ds.RapportoAreePunta, 1.0R))
        Else
            Return qc
        End If
    End Function
    Friend Function CalcolaQc(ByVal str As IGeoSondaggioVerticale, ByVal cpt As IGeoProvaCPT, ByVal i As Integer, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        ' Reads qc and u2 of reading i through Geo.QcInd and Geo.U2Ind and uses cpt(i) as the
        ' depth.
        Return CalcolaQc(str, Geo.QcInd(cpt, i), Geo.U2Ind(cpt, i), cpt(i), cpt.DatiStrumento, opz)
    End Function
    Friend Sub TestoQc(ByVal qc As Double, ByVal opz As GeoInterpretazione.OpzCalcoloCpt, ByVal rel As IRelInsTesti, ByVal opr As UMisConvenzioni)
        ' The subscript depends only on the option: any correction other than Nessuno prints qt,
        ' whatever the tip type that CalcolaQc checks.
        Dim oto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        rel.Inserisci("q")
        If opz.MetCorrezioneQc <> Geo.CptuCorrezioneQc.Nessuno Then
            rel.Inserisci("t", RelStileTes.RelPosTesto.Pedice)
        Else
            rel.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        End If
        rel.Inserisci(" = ")
        rel.Inserisci(qc, UMisConvenzioni.Tipologia.Tensioni, opr, oto.OpzioniNumero)
    End Sub
    'Qt
    Friend Function CalcolaQt(ByVal str As IGeoSondaggioVerticale, ByVal qc As Double, ByVal u2 As Double, ByVal z As Double, ByVal ds As GeoDatiStrumentoCpt, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        ' Applies the area-ratio correction whatever the tip type and whatever the option value,
        ' since both branches call CptCalcolaQt the same way.
        If opz.MetCorrezioneQc = Geo.CptuCorrezioneQc.U2RapportoAree Then
            Return CptCalcolaQt(qc, u2, Min(ds.RapportoAreePunta, 1.0R))
        Else
            Return CptCalcolaQt(qc, u2, Min(ds.RapportoAreePunta, 1.0R))
        End If
    End Function
    Public Function CalcolaQt(ByVal str As IGeoSondaggioVerticale, ByVal cpt As IGeoProvaCPT, ByVal i As Integer, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        Return CalcolaQt(str, Geo.QcInd(cpt, i), Geo.U2Ind(cpt, i), cpt(i), cpt.DatiStrumento, opz)
    End Function
    Friend Sub TestoQt(ByVal qc As Double, ByVal opz As GeoInterpretazione.OpzCalcoloCpt, ByVal rel As IRelInsTesti, ByVal opr As UMisConvenzioni)
        Dim oto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        rel.Inserisci("q")
        rel.Inserisci("t", RelStileTes.RelPosTesto.Pedice)
        rel.Inserisci(" = ")
        rel.Inserisci(qc, UMisConvenzioni.Tipologia.Tensioni, opr, oto.OpzioniNumero)
    End Sub

    'Correzione della resistenza laterale con il metodo specificato.
    Friend Function CalcolaFs(ByVal str As IGeoSondaggioVerticale, ByVal fs As Double, ByVal u2 As Double, ByVal u3 As Double, ByVal z As Double, ByVal ds As GeoDatiStrumentoCpt, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        ' Corrects only for a piezocone with U2U3Aree, using the sleeve area and its lower and
        ' upper end areas; otherwise fs is returned unchanged.
        If ds.TipoPunta = Geo.CptTipoPunta.Piezocono AndAlso opz.MetCorrezioneFs = Geo.CptuCorrezioneFs.U2U3Aree Then
            Return CptCalcolaFt(fs, u2, u3, ds.AreaManicotto, ds.AreaManicottoInf, ds.AreaManicottoSup)
        Else
            Return fs
        End If
    End Function
    Friend Function CalcolaFs(ByVal str As IGeoSondaggioVerticale, ByVal cpt As IGeoProvaCPT, ByVal i As Integer, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        Return CalcolaFs(str, Geo.FsInd(cpt, i), Geo.U2Ind(cpt, i), Geo.U3Ind(cpt, i), cpt(i), cpt.DatiStrumento, opz)
    End Function
    'Ft
    Friend Function CalcolaFt(ByVal str As IGeoSondaggioVerticale, ByVal fs As Double, ByVal u2 As Double, ByVal u3 As Double, ByVal z As Double, ByVal ds As GeoDatiStrumentoCpt, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        ' Applies the sleeve correction whatever the option value, since both branches call
        ' CptCalcolaFt the same way.
        If opz.MetCorrezioneFs = Geo.CptuCorrezioneFs.U2U3Aree Then
            Return CptCalcolaFt(fs, u2, u3, ds.AreaManicotto, ds.AreaManicottoInf, ds.AreaManicottoSup)
        Else
            Return CptCalcolaFt(fs, u2, u3, ds.AreaManicotto, ds.AreaManicottoInf, ds.AreaManicottoSup)
        End If
    End Function
    Public Function CalcolaFt(ByVal str As IGeoSondaggioVerticale, ByVal cpt As IGeoProvaCPT, ByVal i As Integer, ByVal opz As GeoInterpretazione.OpzCalcoloCpt) As Double
        Return CalcolaFt(str, Geo.FsInd(cpt, i), Geo.U2Ind(cpt, i), Geo.U3Ind(cpt, i), cpt(i), cpt.DatiStrumento, opz)
    End Function
    Friend Sub TestoFs(ByVal fs As Double, ByVal opz As GeoInterpretazione.OpzCalcoloCpt, ByVal rel As IRelInsTesti, ByVal opr As UMisConvenzioni)
        Dim oto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        rel.Inserisci("f")
        ' Subscript t for any option other than Nessuno and s otherwise, chosen from the option
        ' alone.
        If opz.MetCorrezioneFs <> Geo.CptuCorrezioneFs.Nessuno Then
            rel.Inserisci("t", RelStileTes.RelPosTesto.Pedice)
        Else
            rel.Inserisci("s", RelStileTes.RelPosTesto.Pedice)
        End If
        rel.Inserisci(" = ")
        rel.Inserisci(fs, UMisConvenzioni.Tipologia.Tensioni, opr, oto.OpzioniNumero)
    End Sub

#End Region

#Region "Strutture per calcolo indici statistici"

    ''' <summary>Restituisce un insieme di indici statistici relativi agli intervalli richiesti.</summary>
    ''' <param name="str">Stratigrafia.</param>
    ''' <param name="spt">Prova.</param>
    ''' <param name="i0">Indice del primo intervallo.</param>
    ''' <param name="i1">Indice dell'ultimo intervallo.</param>
    Public Function CalcolaIndiciStatistici(ByVal str As IGeoSondaggioVerticale, ByVal spt As IGeoProvaSPT, ByVal i0 As Integer, ByVal i1 As Integer) As StatIndici
        ' Statistics of the raw blow counts of readings i0 to i1 as passed to StatIndici.Calcola;
        ' no correction is applied.
        Dim indf As StatIndici = New StatIndici
        indf.Calcola(Function(i) Geo.NInd(spt, i), i0, i1)
        Return indf
    End Function
    ''' <summary>Restituisce un insieme di indici statistici relativi agli intervalli richiesti.</summary>
    ''' <param name="str">Stratigrafia.</param>
    ''' <param name="spt">Prova.</param>
    ''' <param name="opz">Metodo di calcolo (per prova SPT).</param>
    ''' <param name="i0">Indice del primo intervallo.</param>
    ''' <param name="i1">Indice dell'ultimo intervallo.</param>
    Public Function CalcolaIndiciStatistici(ByVal str As IGeoSondaggioVerticale, ByVal spt As IGeoProvaSPT, ByVal opz As GeoInterpretazione.OpzCalcoloSpt, ByVal fnc As Func(Of IGeoSondaggioVerticale, IGeoProvaSPT, Integer, GeoInterpretazione.OpzCalcoloSpt, Double), ByVal i0 As Integer, ByVal i1 As Integer) As StatIndici
        ' fnc chooses the derived value per reading; AddressOf CalcolaN60 matches the signature,
        ' so the statistics are then of N60 values.
        Dim indf As StatIndici = New StatIndici
        indf.Calcola(Function(i) fnc(str, spt, i, opz), i0, i1)
        Return indf
    End Function
    ''' <summary>Restituisce un insieme di indici statistici relativi agli intervalli richiesti.</summary>
    ''' <param name="str">Stratigrafia.</param>
    ''' <param name="cpt">Prova.</param>
    ''' <param name="i0">Indice del primo intervallo.</param>
    ''' <param name="i1">Indice dell'ultimo intervallo.</param>
    Public Function CalcolaIndiciStatistici(ByVal str As IGeoSondaggioVerticale, ByVal cpt As IGeoProvaCPT, ByVal i0 As Integer, ByVal i1 As Integer) As StatIndici
        ' Statistics of the raw qc of readings i0 to i1, uncorrected.
        Dim indf As StatIndici = New StatIndici
        indf.Calcola(Function(i) Geo.QcInd(cpt, i), i0, i1)
        Return indf
    End Function
    ''' <summary>Restituisce un insieme di indici statistici relativi agli intervalli richiesti.</summary>
    ''' <param name="str">Stratigrafia.</param>
    ''' <param name="cpt">Prova.</param>
    ''' <param name="opz">Metodo di calcolo (per prova CPT).</param>
    ''' <param name="i0">Indice del primo intervallo.</param>
    ''' <param name="i1">Indice dell'ultimo intervallo.</param>
    Public Function CalcolaIndiciStatistici(ByVal str As IGeoSondaggioVerticale, ByVal cpt As IGeoProvaCPT, ByVal opz As GeoInterpretazione.OpzCalcoloCpt, ByVal fnc As Func(Of IGeoSondaggioVerticale, IGeoProvaCPT, Integer, GeoInterpretazione.OpzCalcoloCpt, Double), ByVal i0 As Integer, ByVal i1 As Integer) As StatIndici
        ' fnc chooses the derived CPT value per reading, such as AddressOf CalcolaQt for corrected
        ' tip resistance.
        Dim indf As StatIndici = New StatIndici
        indf.Calcola(Function(i) fnc(str, cpt, i, opz), i0, i1)
        Return indf
    End Function

#End Region

#Region "Strutture per il calcolo della distribuzione statistica"

    ''' <summary>Calcola la distribuzione della popolazione.</summary>
    ''' <param name="inds">Indici statistici della popolazione (insieme di valori da distribuire).</param>
    ''' <param name="ops">Opzioni di calcolo.</param>
    ''' <param name="cter">Classe di terreno associata ai dati.</param>
    ''' <param name="param">Parametro geotecnico associato ai dati.</param>
    Public Function CalcolaDistribuzionePopolazione(ByVal inds As StatIndici, ByVal ops As GeoInterpretazione.OpzStatistica, ByVal cter As GeoClasseTerreno, ByVal param As Geo.Parametro) As IStatDistribuzione
        ' Normal distribution of the population: numerous samples use the sample mean and
        ' ScartoQuadraticoMedioN, otherwise the deviation is CV times mean. A mean of 30 with a
        ' 10% CV gives Normal(30, 3).
        Dim dcv As Double = ops.Cv(cter, param) / 100.0R
        Dim msta As MetodoStatisticoSituazione = ops.ApproccioStatisticoSituazione
        Dim mstn As MetodoStatisticoNumerosita = ops.ApproccioStatisticoNumerosita
        Dim mstnn As Integer = ops.ApproccioStatisticoNumerositaDiscriminante
        Dim distp As IStatDistribuzione = Nothing
        'Distribuzione della popolazione
        If mstn = MetodoStatisticoNumerosita.Numeroso OrElse (mstn = MetodoStatisticoNumerosita.Indefinito AndAlso inds.Numerosita > mstnn) Then
            Dim mdm As Double = inds.IndiciPosizione.MediaAritmetica
            Dim sdev As Double = inds.IndiciVariabilita.ScartoQuadraticoMedioN
            distp = New StatDistribuzioneNormale(mdm, sdev)
        Else
            Dim m0 As Double = inds.IndiciPosizione.MediaAritmetica
            Dim s0 As Double = dcv * m0
            distp = New StatDistribuzioneNormale(m0, s0)
        End If
        Return distp
    End Function
    ''' <summary>Calcola la distribuzione della media delle popolazione.</summary>
    ''' <param name="inds">Indici statistici della popolazione (insieme di valori medi).</param>
    ''' <param name="ops">Opzioni di calcolo.</param>
    ''' <param name="cter">Classe di terreno associata ai dati.</param>
    ''' <param name="param">Parametro geotecnico associato ai dati.</param>
    Public Function CalcolaDistribuzioneMedia(ByVal inds As StatIndici, ByVal ops As GeoInterpretazione.OpzStatistica, ByVal cter As GeoClasseTerreno, ByVal param As Geo.Parametro) As IStatDistribuzione
        Dim dcv As Double = ops.Cv(cter, param) / 100.0R
        Dim msta As MetodoStatisticoSituazione = ops.ApproccioStatisticoSituazione
        Dim mstn As MetodoStatisticoNumerosita = ops.ApproccioStatisticoNumerosita
        Dim mstnn As Integer = ops.ApproccioStatisticoNumerositaDiscriminante
        Dim distp As IStatDistribuzione = Nothing
        'Distribuzione della media
        If mstn = MetodoStatisticoNumerosita.Numeroso OrElse (mstn = MetodoStatisticoNumerosita.Indefinito AndAlso inds.Numerosita > mstnn) Then
            Dim m0 As Double = inds.IndiciPosizione.MediaAritmetica
            Dim n0 As Integer = inds.Numerosita
            Dim s0 As Double = inds.IndiciVariabilita.ScartoQuadraticoMedioN1 / Sqrt(n0)
            distp = New StatDistribuzioneStudentT(m0, s0, n0 - 1)
        Else
            Dim m0 As Double = inds.IndiciPosizione.MediaAritmetica
            Dim n0 As Integer = inds.Numerosita
            Dim s0 As Double = dcv * m0 / Sqrt(n0)
            distp = New StatDistribuzioneNormale(m0, s0)
        End If
        Return distp
    End Function
    ''' <summary>Calcola il valore caratteristico delle popolazione.</summary>
    ''' <param name="inds">Indici statistici della popolazione (insieme di valori da distribuire).</param>
    ''' <param name="ops">Opzioni di calcolo.</param>
    ''' <param name="cter">Classe di terreno associata ai dati.</param>
    ''' <param name="param">Parametro geotecnico associato ai dati.</param>
    ''' <param name="xk05">Valore caratteristico (5% frattile).</param>
    ''' <param name="xk95">Valore caratteristico (95% frattile).</param>
    Public Sub CalcolaValoriCaratteristici(ByVal inds As StatIndici, ByVal ops As GeoInterpretazione.OpzStatistica, ByVal cter As GeoClasseTerreno, ByVal param As Geo.Parametro, _
                                           ByRef xk05 As Double, ByRef xk95 As Double)
        ' Both results are reset to 0 first, so an Indefinito situation returns 0 and 0.
        Dim dcv As Double = ops.Cv(cter, param) / 100.0R
        Dim msta As MetodoStatisticoSituazione = ops.ApproccioStatisticoSituazione
        Dim mstn As MetodoStatisticoNumerosita = ops.ApproccioStatisticoNumerosita
        Dim mstnn As Integer = ops.ApproccioStatisticoNumerositaDiscriminante
        xk05 = 0.0R : xk95 = 0.0R
        Select Case msta
            Case MetodoStatisticoSituazione.Compensato
                If mstn = MetodoStatisticoNumerosita.Numeroso OrElse (mstn = MetodoStatisticoNumerosita.Indefinito AndAlso inds.Numerosita > mstnn) Then
                    Dim m0 As Double = inds.IndiciPosizione.MediaAritmetica
                    Dim n0 As Integer = inds.Numerosita
                    ' Compensated and numerous: symmetric bounds on the mean, m0 ∓ u0·s/√n, with
                    ' u0 from the Student t inverse for n0 − 1 degrees of freedom and 0.9; n = 9,
                    ' m = 30 and s = 6 give 30 ∓ 2·u0.
                    Dim u0 As Double = StatDistribuzioneStudentT.DistribuzioneCumulativaInversaStandardDueCode(n0 - 1, 0.9R)
                    Dim s0 As Double = inds.IndiciVariabilita.ScartoQuadraticoMedioN1
                    xk05 = m0 - u0 * s0 / Sqrt(n0)
                    xk95 = m0 + u0 * s0 / Sqrt(n0)
                Else
                    Dim m0 As Double = inds.IndiciPosizione.MediaAritmetica
                    Dim n0 As Integer = inds.Numerosita
                    ' Compensated with few readings: sigma is CV·mean and the bounds are m0 +
                    ' z·sigma/√n with the 5% and 95% standard normal quantiles. If those are
                    ' ±1.645, a mean of 30, a 10% CV and n = 4 give 30 ∓ 2.47.
                    Dim up05 As Double = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(5.0R / 100.0R)
                    Dim up95 As Double = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(95.0R / 100.0R)
                    Dim s0 As Double = dcv * m0
                    xk05 = m0 + up05 * s0 / Sqrt(n0)
                    xk95 = m0 + up95 * s0 / Sqrt(n0)
                End If
            Case MetodoStatisticoSituazione.NonCompensato
                ' Not compensated and numerous: population fractiles with ScartoQuadraticoMedioN
                ' and no √n; a mean of 30 and deviation 4 give about 23.4 and 36.6 with quantiles
                ' of ±1.645.
                If mstn = MetodoStatisticoNumerosita.Numeroso OrElse (mstn = MetodoStatisticoNumerosita.Indefinito AndAlso inds.Numerosita > mstnn) Then
                    Dim m0 As Double = inds.IndiciPosizione.MediaAritmetica
                    Dim up05 As Double = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(5.0R / 100.0R)
                    Dim up95 As Double = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(95.0R / 100.0R)
                    Dim s0 As Double = inds.IndiciVariabilita.ScartoQuadraticoMedioN
                    xk05 = m0 + up05 * s0
                    xk95 = m0 + up95 * s0
                Else
                    ' Not compensated with few readings: sigma = CV·mean, so a mean of 30 with a
                    ' 10% CV gives about 25.1 and 34.9.
                    Dim m0 As Double = inds.IndiciPosizione.MediaAritmetica
                    Dim up05 As Double = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(5.0R / 100.0R)
                    Dim up95 As Double = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(95.0R / 100.0R)
                    Dim s0 As Double = dcv * m0
                    xk05 = m0 + up05 * s0
                    xk95 = m0 + up95 * s0
                End If
        End Select
    End Sub

#End Region

End Module
