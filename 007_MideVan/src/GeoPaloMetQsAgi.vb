' Computes pile side friction by the AGI method, as a GeoPaloMetQs subclass holding six user
' options (soil-type selection, k coefficient, cohesive stress mode, critical-depth mode and
' ratio, undrained cap flag) that steer every calculation. The CalcolaFs override handles one
' point: it classifies the soil, checks data and liquefaction, then dispatches to CalcolaFsNon,
' CalcolaFsCoe1 or CalcolaFsCoe. Those three write QcFsc and QcFst into dp.Portate.QsDati for
' every Cu index, using the shared coefficient functions CalcolaK, CalcolaMu, CalcolaAlfa,
' CalcolaAlfaQsMax and CalcolaBeta, and can add report paragraphs or tables. CalcolaQs runs a
' layer through the base steps CalcolaQsConSommaFs1, 2 and 3 in that order. The Indicato members
' rate suitability, Imposta presets the options from a level, and the copy constructor, Equals and
' the XML pair each handle all six option fields.
Imports System.Xml

'''<summary>Metodo per il calcolo del'attrito laterale secondo le raccomandazioni AGI</summary>
<Serializable()> _
Public NotInheritable Class GeoPaloMetQsAgi
    Inherits GeoPaloMetQs

    '''<summary>Nome del metodo</summary>
    Public Overloads Shared Function Nome() As String
        ' Returned as is by Nome(True) and embedded in Nome(False) and Descrizione(True), so
        ' changing it changes every error message and report heading that quotes the method name.
        Return "AGI"
    End Function

    '''<summary>Descrizione del metodo</summary>
    Public Overloads Shared Function Descrizione() As String
        ' Plain-text counterpart of the report description below; the overridable
        ' Descrizione(Boolean) returns this text, optionally prefixed with the method name.
        Return "La portata per attrito laterale viene calcolata secondo le indicazioni riportate nelle ""Raccomandazioni sui pali di fondazione"" pubblicate dall'AGI nel 1984, considerando il valore della profondita' critica e le proprietà meccaniche dei terreni. Questo metodo e' applicabile a terreni coesivi e non coesivi, sia per pali infissi che per pali trivellati."
    End Function

    '''<summary>Descrizione del metodo nella relazione</summary>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
        ' This paragraph is constructed against rl and is not passed to rl.Aggiungi, unlike the
        ' two formula paragraphs from RelFormula, which are created detached and added explicitly
        ' at the end.
        Dim par As New RelEParagrafo(rl)
        par.Inserisci("Le ""Raccomandazioni sui pali di fondazione"" pubblicate dall'AGI nel 1984 contengono le indicazioni per il calcolo della capacità portante di pali di fondazione in terreni sciolti e coesivi, per pali infissi e trivellati. ")
        par.Inserisci("Per terreni sciolti, l'attrito laterale è valutato in termini di tensioni efficaci, in funzione ")
        par.Inserisci("di un coefficiente di spinta orizzontale k, dell'angolo di attrito palo-terreno ")
        ' Single letters passed with RelCarTipo.Greco are rendered in the Greek character type,
        ' and RelPosTesto.Pedice places a run as a subscript, so each symbol such as the primed
        ' vertical stress is assembled from several consecutive runs.
        par.Inserisci("m", RelStileTes.RelCarTipo.Greco)
        par.Inserisci(" e della tensione verticale efficace ")
        par.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        par.Inserisci("'")
        par.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
        par.Inserisci(". Per terreni coesivi, il metodo si basa sulla resistenza al taglio non drenata s")
        par.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
        par.Inserisci(", o, in alternativa, sull'angolo di resistenza al taglio ")
        par.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        par.Inserisci("'")
        par.Inserisci(" e sulla tensione verticale efficace ")
        par.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        par.Inserisci("'")
        par.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
        par.Inserisci(". Viene inoltre valutata la profondità critica z")
        par.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        par.Inserisci(" oltre cui l'attrito rimane costante, secondo il diametro del palo.")
        par.Inserisci(" Questo metodo e' applicabile a terreni non coesivi e coesivi, sia per pali infissi che per pali trivellati.")
        ' Appends the two formula paragraphs after the descriptive one, so the report shows the
        ' text first and then the non-cohesive and cohesive expressions.
        RelFormula(rl)
    End Sub

    '''<summary>Scrive le formule del metodo nella relazione</summary>
    Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
        ' Each formula is built from a sequence of RelTesto runs; a fresh RelTesto is created for
        ' every run, and StileCrea is called before Stile is touched whenever a run needs the
        ' Greek character type or subscript position.
        Dim par As New RelEParagrafo()
        Dim tes As New RelTesto()
        tes.Stringa = "f"
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "s,lim"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = " = "
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "m"
        tes.StileCrea()
        tes.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = " k "
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "s"
        tes.StileCrea()
        tes.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "'"
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "v0"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = " (terreno non coesivo)"
        par.Inserisci(tes)
        ' The first paragraph, the non-cohesive expression, is complete and handed to the report
        ' before the cohesive one is started.
        rl.Aggiungi(par)

        ' The second paragraph holds both cohesive expressions on one line: the adhesion form used
        ' for total stresses and the (1 - sin) tan form that CalcolaBeta evaluates for effective
        ' stresses.
        par = New RelEParagrafo()
        tes = New RelTesto()
        tes.Stringa = "f"
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "s,lim"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = " = "
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "a"
        tes.StileCrea()
        tes.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = " s"
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "u"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = " oppure f"
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "s,lim"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = " = (1 - sin"
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "j"
        tes.StileCrea()
        tes.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "') tan"
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "j"
        tes.StileCrea()
        tes.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "' "
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "s"
        tes.StileCrea()
        tes.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "'"
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = "v0"
        tes.StileCrea()
        tes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        par.Inserisci(tes)
        tes = New RelTesto()
        tes.Stringa = " (terreno coesivo)"
        par.Inserisci(tes)
        rl.Aggiungi(par)
    End Sub

    '''<summary>Valuta se il metodo e' indicato in questo tipo di terreno per la modalita' di esecuzione indicata</summary>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
        ' Only coarse- and fine-grained categories can be rated here; any other category,
        ' TerraAltamenteOrganica included, falls through to NonIndicato, even though CalcolaFs and
        ' CalcolaQs treat highly organic layers as cohesive.
        If ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaGrossa OrElse ct.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine Then
            ' Infisso, Trivellato and ElicaContinua are rated Indicato, Micropalo and Avvitato
            ' Cautela; any execution mode not listed leaves the Select and reaches NonIndicato.
            Select Case ms
                Case Geo.ModEsecPalo.Infisso : Return Geo.MCalIndicazione.Indicato
                Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua : Return Geo.MCalIndicazione.Indicato
                Case Geo.ModEsecPalo.Micropalo, Geo.ModEsecPalo.Avvitato : Return Geo.MCalIndicazione.Cautela
            End Select
        End If
        Return Geo.MCalIndicazione.NonIndicato
    End Function

    '''<summary>Valuta se il metodo e' indicato in questo tipo di roccia per la modalita' di esecuzione indicata</summary>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
        ' Rock is never rated suitable, whatever the execution mode.
        Return Geo.MCalIndicazione.NonIndicato
    End Function

    '''<summary>Calcola il coefficiente di spinta k [adim]</summary>
    Public Shared Function CalcolaK(ByVal mes As Geo.ModEsecPalo, ByVal att As Geo.TipoMatAttrito, ByVal vco As Double) As Double
        ' Infisso and Avvitato share the first branch; every other mode uses 0.4 + 0.3 vco.
        ' Example with vco = 0.5: precast concrete gives 1.5, cast-in-place 2.0, any other
        ' material 0.75, a bored pile 0.55. vco is CoeffKNonCoesivo, which Controlla requires in
        ' 0..1, so k spans 1 to 2, 1 to 3, 0.5 to 1 or 0.4 to 0.7 respectively.
        If mes = Geo.ModEsecPalo.Infisso OrElse mes = Geo.ModEsecPalo.Avvitato Then
            If att = Geo.TipoMatAttrito.ClsPrefabbricato Then
                Return 1.0# + 1.0# * vco
            ElseIf att = Geo.TipoMatAttrito.ClsInOpera Then
                Return 1.0# + 2.0# * vco
            Else
                Return 0.5 + 0.5 * vco
            End If
        Else
            Return 0.4 + 0.3 * vco
        End If
    End Function

    '''<summary>Calcola il fattore m per il terreno non coesivo [adim]</summary>
    Public Shared Function CalcolaMu(ByVal mes As Geo.ModEsecPalo, ByVal att As Geo.TipoMatAttrito, ByVal fi As Double) As Double
        ' fi arrives in degrees and is converted with PI/180 before the tangent. For Infisso or
        ' Avvitato piles, precast concrete uses three quarters of fi, cast-in-place uses fi, and
        ' any other material a fixed 20 degrees whatever fi is; every other mode uses fi. Example
        ' fi = 32: tan 24 = 0.445, tan 32 = 0.625, tan 20 = 0.364.
        If mes = Geo.ModEsecPalo.Infisso OrElse mes = Geo.ModEsecPalo.Avvitato Then
            If att = Geo.TipoMatAttrito.ClsPrefabbricato Then
                Return Math.Tan(3.0# * (fi / 4.0#) * Math.PI / 180.0#)
            ElseIf att = Geo.TipoMatAttrito.ClsInOpera Then
                Return Math.Tan(fi * Math.PI / 180.0#)
            Else
                Return Math.Tan(20.0# * Math.PI / 180.0#)
            End If
        Else
            Return Math.Tan(fi * Math.PI / 180.0#)
        End If
    End Function

    '''<summary>Calcola il coefficiente di adesione alpha per terreni coesivi [adim]</summary>
    Public Shared Function CalcolaAlfa(ByVal mes As Geo.ModEsecPalo, ByVal att As Geo.TipoMatAttrito, ByVal su As Double) As Double
        ' Stepwise table on su with inclusive upper bounds 0.25, 0.5 and 0.75, no interpolation.
        ' Infisso or Avvitato concrete piles step 1.0, 0.85, 0.65, 0.5; other materials 1.0, 0.8,
        ' 0.65, 0.5; other modes 0.9, 0.8, 0.6, 0.4. Example on a driven concrete pile: su = 0.5
        ' gives 0.85, su = 0.5001 gives 0.65. A zero su, as left by CalcolaSuAlfaCoe when the
        ' point has no layer, takes the first step.
        If mes = Geo.ModEsecPalo.Infisso OrElse mes = Geo.ModEsecPalo.Avvitato Then
            If att = Geo.TipoMatAttrito.ClsPrefabbricato OrElse att = Geo.TipoMatAttrito.ClsInOpera Then
                If su <= 0.25 Then
                    Return 1.0#
                ElseIf su <= 0.5 Then
                    Return 0.85
                ElseIf su <= 0.75 Then
                    Return 0.65
                Else
                    Return 0.5
                End If
            Else
                If su <= 0.25 Then
                    Return 1.0#
                ElseIf su <= 0.5 Then
                    Return 0.8
                ElseIf su <= 0.75 Then
                    Return 0.65
                Else
                    Return 0.5
                End If
            End If
        Else
            If su <= 0.25 Then
                Return 0.9
            ElseIf su <= 0.5 Then
                Return 0.8
            ElseIf su <= 0.75 Then
                Return 0.6
            Else
                Return 0.4
            End If
        End If
    End Function

    '''<summary>Calcola il coefficiente di adesione alpha massimo considerato per terreni coesivi [adim]</summary>
    Public Shared Function CalcolaAlfaQsMax(ByVal mes As Geo.ModEsecPalo, ByVal att As Geo.TipoMatAttrito, ByVal su As Double) As Double
        ' The result depends only on execution mode and material: 1.2 for Infisso or Avvitato
        ' piles in precast or cast-in-place concrete, 1.0 in every other case. CalcolaFsCoe uses
        ' it as the upper bound on each side-friction value when LimitaQsNonDrenato is set.
        If mes = Geo.ModEsecPalo.Infisso OrElse mes = Geo.ModEsecPalo.Avvitato Then
            If att = Geo.TipoMatAttrito.ClsPrefabbricato OrElse att = Geo.TipoMatAttrito.ClsInOpera Then
                Return 1.2
            Else
                Return 1.0#
            End If
        Else
            Return 1.0#
        End If
    End Function

    '''<summary>Calcola il fattore beta per il terreno coesivo [adim]</summary>
    Public Shared Function CalcolaBeta(ByVal fi As Double) As Double
        ' Degrees in, dimensionless out: (1 - sin fi) tan fi. Example fi = 25: (1 - 0.4226) x
        ' 0.4663 = 0.269. fi = 0, as left when the point has no layer, gives 0, so the
        ' effective-stress cohesive friction for that Cu index becomes zero.
        Return (1.0# - Math.Sin(fi * Math.PI / 180.0#)) * Math.Tan(fi * Math.PI / 180.0#)
    End Function

    ''' <summary>
    ''' Defaults: soil type from classification, k coefficient 0.5, total stresses for cohesive
    ''' soil, user-defined critical depth with ratio 10, and no undrained cap; Imposta replaces all
    ''' of these when a level is applied.
    ''' </summary>
    Public Sub New()
        Me.New(MetodoQs.DaClassificazione, 0.5, MetodoQsCoe.TensioniTotali, MetodoZcSuD.Utente, 10.0#)
    End Sub

    ''' <summary>
    ''' The base part comes from its parameterless constructor; LimitaQsNonDrenato cannot be passed
    ''' here and always starts False.
    ''' </summary>
    Public Sub New(ByVal mqs As MetodoQs, ByVal ckn As Double, ByVal qsc As MetodoQsCoe, ByVal mzc As MetodoZcSuD, ByVal zc0 As Double)
        m_mqs = mqs
        m_ckn = ckn
        m_qsc = qsc
        m_mzc = mzc
        m_zc0 = zc0
        m_lqn = False
    End Sub

    '''<summary>Crea una copia</summary>
    Public Sub New(ByVal m As GeoPaloMetQsAgi)
        ' Base state is copied through the base copy constructor, then all six AGI option fields;
        ' Clone relies on this, so any new option field must be copied here as well as compared in
        ' Equals and handled by the XML pair.
        MyBase.New(CType(m, GeoPaloMetQs))
        m_mqs = m.m_mqs
        m_ckn = m.m_ckn
        m_qsc = m.m_qsc
        m_mzc = m.m_mzc
        m_zc0 = m.m_zc0
        m_lqn = m.m_lqn
    End Sub

    '''<summary>Metodo per determinare Qs: da classificazione, terreno non coesivo, terreno coesivo</summary>
    <Serializable()> _
    Public Enum MetodoQs
        ''' <summary>
        ''' ConvertiInXml writes these values as integers and ConvertiDaXml casts them back, so
        ''' reordering or inserting members changes the meaning of saved files. DaClassificazione is
        ''' resolved point by point in CalcolaFs from the layer's type and class.
        ''' </summary>
        DaClassificazione
        TerrenoNonCoesivo
        TerrenoCoesivo
    End Enum

    ''' <summary>
    ''' CalcolaFs reads it into a local copy, so resolving DaClassificazione never overwrites the
    ''' stored choice.
    ''' </summary>
    Private m_mqs As MetodoQs

    '''<summary>Metodo per determinare Qs: da classificazione, terreno non coesivo, terreno coesivo</summary>
    Public Property MetQs() As MetodoQs
        Get
            Return m_mqs
        End Get
        Set(ByVal value As MetodoQs)
            m_mqs = value
        End Set
    End Property

    ''' <summary>
    ''' Passed as vco to CalcolaK for both k values of the non-cohesive path; Controlla reports an
    ''' error when it lies outside 0..1.
    ''' </summary>
    Private m_ckn As Double

    '''<summary>Coefficiente k nel caso di terreno non coesivo [adim]</summary>
    Public Property CoeffKNonCoesivo() As Double
        Get
            Return m_ckn
        End Get
        Set(ByVal value As Double)
            m_ckn = value
        End Set
    End Property

    '''<summary>Metodo per determinare Qs nel caso di terreno coesivo: in condizioni drenati o non drenati</summary>
    <Serializable()> _
    Public Enum MetodoQsCoe
        ''' <summary>
        ''' Also stored as integers in XML; TensioniTotali sends cohesive points to CalcolaFsCoe (su
        ''' and alpha), TensioniEfficaci to CalcolaFsCoe1 (phi and beta).
        ''' </summary>
        TensioniTotali
        TensioniEfficaci
    End Enum

    ''' <summary>
    ''' Read by CalcolaFs, CalcolaQs and the Indicato override to choose the cohesive path and the
    ''' data it needs: su values for TensioniTotali, phi values otherwise.
    ''' </summary>
    Private m_qsc As MetodoQsCoe

    '''<summary>Metodo per determinare Qs nel caso di terreno coesivo: in condizioni drenati o non drenati</summary>
    Public Property MetQsCoesivo() As MetodoQsCoe
        Get
            Return m_qsc
        End Get
        Set(ByVal value As MetodoQsCoe)
            m_qsc = value
        End Set
    End Property

    '''<summary>Metodo per determinare Zc: nessuno (zc=z1) oppure opzionato da utente</summary>
    <Serializable()> _
    Public Enum MetodoZcSuD
        ''' <summary>
        ''' Nessuno makes CalcolaZc return dp.PaZ1 and suppresses the critical-depth sentence in the
        ''' reports; Utente derives zc from the ratio field.
        ''' </summary>
        Nessuno
        Utente
    End Enum

    ''' <summary>
    ''' Imposta sets Nessuno for cohesive layers and Utente otherwise; the resulting zc is used only
    ''' by CalcolaFsNon and CalcolaFsCoe1, never by the total-stress path.
    ''' </summary>
    Private m_mzc As MetodoZcSuD

    '''<summary>Metodo per determinare Zc: nessuno (zc=z1) oppure opzionato da utente </summary>
    Public Property MetZcSuD() As MetodoZcSuD
        Get
            Return m_mzc
        End Get
        Set(ByVal value As MetodoZcSuD)
            m_mzc = value
        End Set
    End Property

    ''' <summary>
    ''' Multiplied by the mean pile diameter in CalcolaZc; Controlla reports zero or negative
    ''' values, and Imposta takes it from Util.CalcolaLivello with bounds 8 and 16.
    ''' </summary>
    Private m_zc0 As Double

    '''<summary>Rapporto z0/d in generale [adim]</summary>
    Public Property MetZcSuD0Rapporto() As Double
        Get
            Return m_zc0
        End Get
        Set(ByVal value As Double)
            m_zc0 = value
        End Set
    End Property

    ''' <summary>
    ''' Read only by CalcolaFsCoe; when True, both side-friction values are capped by the
    ''' CalcolaAlfaQsMax results before the tension factor is applied.
    ''' </summary>
    Private m_lqn As Boolean

    '''<summary>Limiti su Qs per terreno non drenato (terreno coesivo)</summary>
    Public Property LimitaQsNonDrenato() As Boolean
        Get
            Return m_lqn
        End Get
        Set(ByVal value As Boolean)
            m_lqn = value
        End Set
    End Property

    ''' <summary>
    ''' Non-cohesive path: for every Cu index of the point's layer, QcFsc = kc muc s1v and QcFst =
    ''' kt mut s1v QsCoeffTraz. Example kc = 1.5, muc = 0.445, s1v = 100 gives QcFsc = 66.8. k
    ''' depends on pile type and the point's Qsc or Qst material; mu and s1v come from
    ''' CalcolaFiMuS1vNon, which also applies the critical-depth rule. Returns True once results are
    ''' written.
    ''' </summary>
    Private Function CalcolaFsNon(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim kc As Double, kt As Double
        Dim fi() As Double, muc() As Double, mut() As Double, s1v() As Double
        Dim zc As Double

        ' qcz is used only in the report, to say whether the point lies below or above zc.
        Dim qcz As Double = dp.QcZ(iqc).Coordinata

        ' zc is computed once per point and passed to every CalcolaFiMuS1vNon call, so all Cu
        ' indices share the same critical elevation.
        zc = CalcolaZc(m_mzc, m_zc0, dp)

        ' Coefficiente k
        Dim matqsc As Geo.TipoMatAttrito = dp.QcMatAttritoQsc(iqc)
        Dim matqst As Geo.TipoMatAttrito = dp.QcMatAttritoQst(iqc)
        ' k depends only on pile type, material and m_ckn, not on the Cu index, so both values are
        ' computed once outside the loop.
        kc = CalcolaK(dp.Palo.Tipo, matqsc, m_ckn)
        kt = CalcolaK(dp.Palo.Tipo, matqst, m_ckn)

        ' Arrays are sized to CuNumero of the layer given by QcStratoInd(iqc) for the current ida;
        ' a CuNumero of zero gives empty arrays and the loop writes nothing.
        ReDim fi(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        ReDim muc(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        ReDim mut(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        ReDim s1v(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        For iCu As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
            Dim qsc As Double, qst As Double
            CalcolaFiMuS1vNon(dp, iqc, fsic, zc, iCu, fi(iCu), muc(iCu), mut(iCu), s1v(iCu))
            ' Only the second value is scaled by QsCoeffTraz; the first is kept as computed.
            qsc = kc * muc(iCu) * s1v(iCu)         ' valori secondo AGI non si applicano fs
            qst = kt * mut(iCu) * s1v(iCu) * fsic.QsCoeffTraz
            ' Results go straight into dp.Portate, indexed by Cu and by point; CalcolaFs zeroed
            ' these same cells before dispatching here.
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(iCu, iqc) = qsc
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(iCu, iqc) = qst
        Next

        ' Scrittura relazione
        If rel IsNot Nothing Then
            Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim eqs As New RelEParagrafo(rel.Relazione)
            ' The critical-depth sentence appears only in Utente mode; the branch qcz < zc, a
            ' point with a lower coordinate than zc, is the case in which CalcolaFiMuS1vNon took
            ' s1v from zc.
            If m_mzc <> MetodoZcSuD.Nessuno Then
                eqs.Inserisci("La quota critica z")
                eqs.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                eqs.Inserisci(" vale ")
                eqs.Inserisci(zc, UMisConvenzioni.Tipologia.Lunghezze, rel.UMConvenzioni, opt)
                eqs.Inserisci(". La quota di interesse (")
                eqs.Inserisci(qcz, UMisConvenzioni.Tipologia.Lunghezze, rel.UMConvenzioni, opt)
                If qcz < zc Then
                    eqs.Inserisci(") è al di sotto della profondità critica, perciò nei calcoli si usa z")
                    eqs.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                    eqs.Inserisci(". ")
                Else
                    eqs.Inserisci(") è al di sopra della profondità critica. ")
                End If
            End If
            ' With exactly one Cu value the results are written as a sentence; otherwise a table
            ' lists phi, mu, k and sigma'v per Cu row, followed by a paragraph of all QcFsc
            ' values. Only the Qsc-side mu and k appear in the report.
            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                eqs.Inserisci("L'angolo di resistenza al taglio ")
                eqs.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                eqs.Inserisci("' ")
                ' The subscript marks phi as design (d) when soil factors were applied in
                ' CalcolaFiMuS1vNon, characteristic (k) otherwise.
                If fsic.UsaFsTerreno Then
                    eqs.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    eqs.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                eqs.Inserisci(" vale ")
                eqs.Inserisci(fi(0), UMisGrandezza.AngoloPiano, rel.UMSistema, opt.OpzioniNumero)
                eqs.Inserisci(". Il coefficiente di attrito ")
                eqs.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                eqs.Inserisci(String.Format(" vale {0:N3}. ", muc(0)))
                eqs.Inserisci(String.Format("Il coefficiente di spinta k vale {0:N3}. ", kc))
                eqs.Inserisci("La tensione verticale efficace vale ")
                eqs.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                eqs.Inserisci("'")
                eqs.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                eqs.Inserisci(" = ")
                eqs.Inserisci(s1v(0), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt)
                eqs.Inserisci(". ")
                eqs.Inserisci("L'attrito laterale calcolato vale ")
                eqs.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt)
                eqs.Inserisci(".")
            Else
                ' The first row is the header, each cell shaded light grey; StileCrea must run
                ' before SfoColore is set.
                Dim tab As New RelETabella(rel.Relazione)
                Dim tre As RelTabRiga
                Dim tce As RelTabCella
                tre = New RelTabRiga(tab)
                tce = New RelTabCella(tre)
                tce.StileCrea()
                tce.Stile.SfoColore = Drawing.Color.LightGray
                tce.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                tce.Inserisci("' ")
                If fsic.UsaFsTerreno Then
                    tce.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    tce.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                tce.Inserisci(UMisGrandezza.AngoloPiano, rel.UMSistema, opt.OpzioniSimbolo)
                tce = New RelTabCella(tre)
                tce.StileCrea()
                tce.Stile.SfoColore = Drawing.Color.LightGray
                tce.Inserisci("m", RelStileTes.RelCarTipo.Greco)
                tce = New RelTabCella(tre)
                tce.StileCrea()
                tce.Stile.SfoColore = Drawing.Color.LightGray
                tce.Inserisci("k")
                tce = New RelTabCella(tre)
                tce.StileCrea()
                tce.Stile.SfoColore = Drawing.Color.LightGray
                tce.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                tce.Inserisci("'")
                tce.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                tce.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniSimbolo)
                For iCu As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    tre = New RelTabRiga(tab)
                    tce = New RelTabCella(tre)
                    tce.Inserisci(fi(iCu), UMisGrandezza.AngoloPiano, rel.UMSistema, opt.OpzioniNumero)
                    tce = New RelTabCella(tre)
                    tce.Inserisci(String.Format("{0:N2}", muc(iCu)))
                    tce = New RelTabCella(tre)
                    ' kc is the same on every row because it does not depend on the Cu index.
                    tce.Inserisci(String.Format("{0:N3}", kc))
                    tce = New RelTabCella(tre)
                    tce.Inserisci(s1v(iCu), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniNumero)
                Next
                ' A new paragraph is created after the table, so the list of computed values
                ' follows it in the report.
                eqs = New RelEParagrafo(rel.Relazione)
                eqs.Inserisci("I valori di attrito laterale calcolati sono: ")
                For iCu As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    ' A comma precedes every value except the first; the unit symbol is written
                    ' once at the end.
                    If iCu > 0 Then eqs.Inserisci(", ")
                    eqs.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(iCu, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniNumero)
                Next
                eqs.Inserisci(" ")
                eqs.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniSimbolo)
                eqs.Inserisci(".")
            End If
        End If

        ' Tutto bene
        Return True
    End Function

    ''' <summary>
    ''' Cohesive effective-stress path: for every Cu index, QcFsc = beta s1v and QcFst is the same
    ''' value times QsCoeffTraz. No material or pile-type factor enters, so the two values differ
    ''' only by QsCoeffTraz. Example fi = 25, s1v = 80: beta 0.269 gives QcFsc = 21.5.
    ''' </summary>
    Private Function CalcolaFsCoe1(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim fi() As Double, fib() As Double, s1v() As Double
        Dim zc As Double

        Dim qcz As Double = dp.QcZ(iqc).Coordinata

        ' Same zc rule as the non-cohesive path, so a point with a lower coordinate than zc takes
        ' s1v from zc in CalcolaFiBetaS1vCoe.
        zc = CalcolaZc(m_mzc, m_zc0, dp)

        ReDim fib(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        ReDim fi(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        ReDim s1v(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        For iCu As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
            Dim qsp As Double, qsa As Double
            CalcolaFiBetaS1vCoe(dp, iqc, fsic, zc, iCu, fi(iCu), fib(iCu), s1v(iCu))
            qsp = fib(iCu) * s1v(iCu)
            qsa = qsp * fsic.QsCoeffTraz
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(iCu, iqc) = qsp
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(iCu, iqc) = qsa
        Next

        ' Scrittura relazione
        If rel IsNot Nothing Then
            Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim eqs As New RelEParagrafo(rel.Relazione)
            If m_mzc <> MetodoZcSuD.Nessuno Then
                eqs.Inserisci("La quota critica z")
                eqs.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                eqs.Inserisci(" vale ")
                eqs.Inserisci(zc, UMisConvenzioni.Tipologia.Lunghezze, rel.UMConvenzioni, opt)
                eqs.Inserisci(". La quota di interesse (")
                eqs.Inserisci(qcz, UMisConvenzioni.Tipologia.Lunghezze, rel.UMConvenzioni, opt)
                If qcz < zc Then
                    eqs.Inserisci(") è al di sotto della profondità critica, perciò nei calcoli si usa z")
                    eqs.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                    eqs.Inserisci(". ")
                Else
                    eqs.Inserisci(") è al di sopra della profondità critica. ")
                End If
            End If
            ' Report layout matches CalcolaFsNon, with beta in place of mu and k.
            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                eqs.Inserisci("L'angolo di resistenza al taglio ")
                eqs.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                eqs.Inserisci("' ")
                If fsic.UsaFsTerreno Then
                    eqs.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    eqs.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                eqs.Inserisci(" vale ")
                eqs.Inserisci(fi(0), UMisGrandezza.AngoloPiano, rel.UMSistema, opt.OpzioniNumero)
                eqs.Inserisci(". Il coefficiente ")
                eqs.Inserisci("b", RelStileTes.RelCarTipo.Greco)
                eqs.Inserisci(String.Format(" vale {0:N3}. ", fib(0)))
                eqs.Inserisci("La tensione verticale efficace vale ")
                eqs.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                eqs.Inserisci("'")
                eqs.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                eqs.Inserisci(" = ")
                eqs.Inserisci(s1v(0), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt)
                eqs.Inserisci(".")
                eqs.Inserisci("L'attrito laterale calcolato vale ")
                eqs.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt)
                eqs.Inserisci(".")
            Else
                Dim tab As New RelETabella(rel.Relazione)
                Dim tre As RelTabRiga
                Dim tce As RelTabCella
                tre = New RelTabRiga(tab)
                tce = New RelTabCella(tre)
                tce.StileCrea()
                tce.Stile.SfoColore = Drawing.Color.LightGray
                tce.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                tce.Inserisci("' ")
                If fsic.UsaFsTerreno Then
                    tce.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    tce.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                tce.Inserisci(UMisGrandezza.AngoloPiano, rel.UMSistema, opt.OpzioniSimbolo)
                tce = New RelTabCella(tre)
                tce.StileCrea()
                tce.Stile.SfoColore = Drawing.Color.LightGray
                tce.Inserisci("b", RelStileTes.RelCarTipo.Greco)
                tce = New RelTabCella(tre)
                tce.StileCrea()
                tce.Stile.SfoColore = Drawing.Color.LightGray
                tce.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                tce.Inserisci("'")
                tce.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                tce.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniSimbolo)
                For iCu As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    tre = New RelTabRiga(tab)
                    tce = New RelTabCella(tre)
                    tce.Inserisci(fi(iCu), UMisGrandezza.AngoloPiano, rel.UMSistema, opt.OpzioniNumero)
                    tce = New RelTabCella(tre)
                    tce.Inserisci(String.Format("{0:N3}", fib(iCu)))
                    tce = New RelTabCella(tre)
                    tce.Inserisci(s1v(iCu), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniNumero)
                Next
                eqs = New RelEParagrafo(rel.Relazione)
                eqs.Inserisci("I valori di attrito laterale calcolati sono: ")
                For iCu As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    If iCu > 0 Then eqs.Inserisci(", ")
                    eqs.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(iCu, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniNumero)
                Next
                eqs.Inserisci(" ")
                eqs.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniSimbolo)
                eqs.Inserisci(".")
            End If
        End If

        ' Tutto bene
        Return True
    End Function

    ''' <summary>
    ''' Cohesive total-stress path: QcFsc = alpha su with the Qsc material and QcFst = alpha su with
    ''' the Qst material, then scaled by QsCoeffTraz. No critical depth and no vertical stress enter
    ''' here. Example su = 0.4 on a driven precast pile: alpha 0.85, so QcFsc = 0.34.
    ''' </summary>
    Private Function CalcolaFsCoe(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim su() As Double, aca() As Double, act() As Double, sac() As Double, sat() As Double

        Dim qcz As Double = dp.QcZ(iqc).Coordinata

        ReDim su(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        ReDim aca(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        ReDim act(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        ReDim sac(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        ReDim sat(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        For iCu As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
            Dim qsa As Double, qst As Double
            CalcolaSuAlfaCoe(dp, iqc, fsic, iCu, su(iCu), aca(iCu), act(iCu), sac(iCu), sat(iCu))
            qsa = aca(iCu) * su(iCu)
            qst = act(iCu) * su(iCu)
            ' With LimitaQsNonDrenato each value is capped by the CalcolaAlfaQsMax result for its
            ' own material. Example on a driven concrete pile: a computed 1.5 becomes 1.2, while
            ' 0.9 is kept.
            If m_lqn Then
                qsa = Math.Min(qsa, sac(iCu))
                qst = Math.Min(qst, sat(iCu))
            End If
            ' QsCoeffTraz is applied after the cap, so the stored tension value can differ from
            ' the cap even when the cap was hit.
            qst = qst * fsic.QsCoeffTraz
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(iCu, iqc) = qsa
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(iCu, iqc) = qst
        Next

        ' Scrittura relazione
        If rel IsNot Nothing Then
            Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim eqs As New RelEParagrafo(rel.Relazione)
            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                eqs.Inserisci("Il coefficiente di adesione ")
                eqs.Inserisci("a", RelStileTes.RelCarTipo.Greco)
                eqs.Inserisci(String.Format(" vale {0:N3}. ", aca(0)))
                eqs.Inserisci("La resistenza al taglio non drenata vale ")
                eqs.Inserisci("s")
                eqs.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                ' The su subscript marks design (,d) values when soil factors were applied through
                ' SuCorretto, characteristic (,k) otherwise.
                If fsic.UsaFsTerreno Then
                    eqs.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    eqs.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                eqs.Inserisci(" = ")
                eqs.Inserisci(su(0), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt)
                eqs.Inserisci(". ")
                ' Only the Qsc-side cap sac(0) is quoted, even when the Qst-side cap differs.
                If m_lqn Then
                    eqs.Inserisci("L'attrito è limitato al valore massimo ")
                    eqs.Inserisci(sac(0), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt)
                    eqs.Inserisci(". ")
                End If
                eqs.Inserisci("L'attrito laterale calcolato vale ")
                eqs.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt)
                eqs.Inserisci(".")
            Else
                ' The multi-Cu table lists alpha and su per row; the caps and the tension values
                ' are not tabulated.
                Dim tab As New RelETabella(rel.Relazione)
                Dim tre As RelTabRiga
                Dim tce As RelTabCella
                tre = New RelTabRiga(tab)
                tce = New RelTabCella(tre)
                tce.StileCrea()
                tce.Stile.SfoColore = Drawing.Color.LightGray
                tce.Inserisci("a", RelStileTes.RelCarTipo.Greco)
                tce = New RelTabCella(tre)
                tce.StileCrea()
                tce.Stile.SfoColore = Drawing.Color.LightGray
                tce.Inserisci("s")
                tce.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    tce.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    tce.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                tce.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniSimbolo)
                For iCu As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    tre = New RelTabRiga(tab)
                    tce = New RelTabCella(tre)
                    tce.Inserisci(String.Format("{0:N3}", aca(iCu)))
                    tce = New RelTabCella(tre)
                    tce.Inserisci(su(iCu), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniNumero)
                Next
                eqs = New RelEParagrafo(rel.Relazione)
                eqs.Inserisci("I valori di attrito laterale calcolati sono: ")
                For iCu As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    If iCu > 0 Then eqs.Inserisci(", ")
                    eqs.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(iCu, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniNumero)
                Next
                eqs.Inserisci(" ")
                eqs.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniSimbolo)
                eqs.Inserisci(".")
            End If
        End If

        ' Tutto bene
        Return True
    End Function

    '''<summary>Valuta quale quota critica usare: z0 oppure z1</summary>
    Private Shared Function CalcolaZc(ByVal mzc As MetodoZcSuD, ByVal zc0 As Double, ByVal dp As GeoDatiPalo) As Double
        ' Utente: zc = PaTerZ0 minus ratio times the mean pile diameter QcDiamPaloQscMed. Example
        ' PaTerZ0 = 0, ratio 10, diameter 0.6 gives zc = -6, ten diameters lower in coordinate.
        ' Otherwise zc is PaZ1.
        If mzc = MetodoZcSuD.Utente Then
            Dim tz0 As Double = dp.PaTerZ0
            Dim dia As Double = dp.QcDiamPaloQscMed
            Return tz0 - zc0 * dia
        Else
            Return dp.PaZ1
        End If
    End Function

    '''<summary>Angolo di resistenza al taglio per il terreno non coesivo [rad]</summary>
    Private Sub CalcolaFiMuS1vNon(ByVal dp As GeoDatiPalo, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal zc As Double, ByVal icu As Integer, ByRef fi As Double, ByRef muc As Double, ByRef mut As Double, ByRef s1v As Double)
        ' Inizializzazioni
        fi = 0.0#
        ' All outputs start at zero; if the point has no layer, fi and both mu stay zero, so side
        ' friction for that Cu index is zero even though s1v is set.
        muc = 0.0#
        mut = 0.0#
        s1v = 0.0#

        ' A point with a lower coordinate than zc takes s1v from the two values DatiQuota returns
        ' for zc, clamped at zero, so every deeper point uses the zc value; points at or above zc
        ' use their own QcTensSigma1v. Example zc = -6: a point at -9 uses the values at -6, a
        ' point at -4 its own.
        If dp.QcZ(iqc).Coordinata < zc Then
            ' terreno (o quota appena all'interno del terreno)
            Dim t As GeoTerreno = Nothing
            Dim f As GeoFluido = Nothing
            Dim zTer As Double, zFlu As Double
            dp.DatiQuota(zc, zTer, zFlu, t, f)
            ' The layer returned by DatiQuota is discarded, so only zTer and zFlu from that call
            ' are used and fi comes from the point's layer.
            t = dp.QcStrato(iqc) ' Andrebbe preso il terreno iniziale, non interpolato (come zc)
            s1v = Math.Max(zTer - zFlu, 0.0#) ' Come tensione si prende quella nel punto p, non in zc
            If t IsNot Nothing Then
                ' angolo resistenza al taglio
                fi = t.Fi(icu)
                ' Soil factors, when enabled, correct fi before mu is computed, so mu matches the
                ' angle shown in the report.
                If fsic.UsaFsTerreno Then fi = fsic.FsTerreno.FiCorretto(fi)
                ' coefficiente di attrito
                Dim mtc As Geo.TipoMatAttrito = dp.QcMatAttritoQsc(iqc)
                Dim mtt As Geo.TipoMatAttrito = dp.QcMatAttritoQst(iqc)
                ' mu is computed separately for the Qsc and Qst materials of the point, which can
                ' differ.
                muc = CalcolaMu(dp.Palo.Tipo, mtc, fi)
                mut = CalcolaMu(dp.Palo.Tipo, mtt, fi)
            End If
        Else
            ' Sotto il terreno
            s1v = dp.QcTensSigma1v(iqc)
            ' At or above zc the vertical stress is the point's own; fi and mu are then derived
            ' exactly as in the other branch.
            Dim t As GeoTerreno = dp.QcStrato(iqc) ' Andrebbe preso quello del punto, non ancora l'ultimo (come per zc)
            If t IsNot Nothing Then
                ' angolo resistenza al taglio
                fi = t.Fi(icu)
                If fsic.UsaFsTerreno Then fi = fsic.FsTerreno.FiCorretto(fi)
                ' coefficiente di attrito
                Dim mtc As Geo.TipoMatAttrito = dp.QcMatAttritoQsc(iqc)
                Dim mtt As Geo.TipoMatAttrito = dp.QcMatAttritoQst(iqc)
                muc = CalcolaMu(dp.Palo.Tipo, mtc, fi)
                mut = CalcolaMu(dp.Palo.Tipo, mtt, fi)
            End If
        End If
    End Sub

    '''<summary>Angolo di resistenza al taglio per il terreno coesivo</summary>
    Private Sub CalcolaFiBetaS1vCoe(ByVal dp As GeoDatiPalo, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal zc As Double, ByVal icu As Integer, ByRef fi As Double, ByRef beta As Double, ByRef s1v As Double)
        ' Inizializzazioni
        fi = 0.0#
        ' beta is not set here, but both branches assign it from CalcolaBeta, which returns 0 when
        ' fi stays 0 because the point has no layer.
        s1v = 0.0#

        ' Same zc selection as CalcolaFiMuS1vNon: below zc s1v comes from DatiQuota at zc clamped
        ' at zero, otherwise from QcTensSigma1v at the point.
        If dp.QcZ(iqc).Coordinata < zc Then
            ' terreno (o quota appena all'interno del terreno)
            Dim t As GeoTerreno = Nothing
            Dim f As GeoFluido = Nothing
            Dim zTer As Double, zFlu As Double
            dp.DatiQuota(zc, zTer, zFlu, t, f)
            t = dp.QcStrato(iqc)  ' Andrebbe preso il terreno iniziale, non interpolato (come zc)
            s1v = Math.Max(zTer - zFlu, 0.0#)  ' Come tensione si prende quella nel punto p, non in zc
            If t IsNot Nothing Then
                ' angolo resistenza al taglio
                fi = t.Fi(icu)
                If fsic.UsaFsTerreno Then fi = fsic.FsTerreno.FiCorretto(fi)
            End If
            ' Beta
            beta = CalcolaBeta(fi)
        Else
            ' Sotto il terreno
            s1v = dp.QcTensSigma1v(iqc)
            Dim t As GeoTerreno = dp.QcStrato(iqc)   ' Andrebbe preso quello del punto e non ancora l'ultimo (come per zc)
            If t IsNot Nothing Then
                ' angolo resistenza al taglio
                fi = t.Fi(icu)
                If fsic.UsaFsTerreno Then fi = fsic.FsTerreno.FiCorretto(fi)
            End If
            ' beta
            beta = CalcolaBeta(fi)
        End If
    End Sub

    '''<summary>Coefficiente di resistenza al taglio non drenata per il terreno coesivo</summary>
    Private Sub CalcolaSuAlfaCoe(ByVal dp As GeoDatiPalo, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal icu As Integer, ByRef su As Double, ByRef alfac As Double, ByRef alfat As Double, ByRef qsmaxc As Double, ByRef qsmaxt As Double)
        ' Inizializzazioni
        su = 0.0#
        ' qsmaxc and qsmaxt are not set here, but both are always assigned below, since
        ' CalcolaAlfaQsMax runs whether or not a layer exists.
        alfac = 0.0#
        alfat = 0.0#

        ' No critical depth here: su is read from the point's layer for the Cu index and corrected
        ' with SuCorretto when soil factors are enabled; a missing layer leaves su at 0.
        Dim t As GeoTerreno = dp.QcStrato(iqc)
        If t IsNot Nothing Then
            ' resistenza al taglio non drenata
            su = t.Su(icu)
            If fsic.UsaFsTerreno Then su = fsic.FsTerreno.SuCorretto(su)
        End If
        ' coefficiente di adesione
        Dim mtc As Geo.TipoMatAttrito = dp.QcMatAttritoQsc(iqc)
        Dim mtt As Geo.TipoMatAttrito = dp.QcMatAttritoQst(iqc)
        ' Alpha is looked up after the correction, so a factored su can fall into a different step
        ' of the CalcolaAlfa table. Example on a driven concrete pile: su 0.55 reduced to 0.44
        ' moves alpha from 0.65 to 0.85.
        alfac = CalcolaAlfa(dp.Palo.Tipo, mtc, su)
        alfat = CalcolaAlfa(dp.Palo.Tipo, mtt, su)
        qsmaxc = CalcolaAlfaQsMax(dp.Palo.Tipo, mtc, su)
        qsmaxt = CalcolaAlfaQsMax(dp.Palo.Tipo, mtt, su)
    End Sub

    '''<summary>Ricalcola solo i coefficienti Fs, senza toccare Qs idro ed il numero dei cu validi</summary>
    Protected Overrides Function CalcolaFs(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' Ricalcola QsAtt in base ai coefficienti applicati al terreno e quant'altro
        Dim mqs As MetodoQs

        ' Inizializza a nullo il calcolo, prima di tutti i calcoli
        If dp.QcStratoInd(iqc) >= 0 Then
            ' Every output cell of the point is reset before validation, so an early False return
            ' or the liquefaction exit leaves zeros instead of values from an earlier run.
            For iCu As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(iCu, iqc) = 0.0#
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(iCu, iqc) = 0.0#
            Next
        End If

        ' Controlla validita' dei dati inseriti a monte
        mqs = m_mqs
        ' DaClassificazione is resolved into the local mqs: a layer of type Terreno with
        ' fine-grained or highly organic class is cohesive, anything else non-cohesive. A negative
        ' iqc or a missing layer stops here with an error message naming the method.
        If mqs = MetodoQs.DaClassificazione Then
            If (iqc < 0) OrElse (dp.QcStrato(iqc) Is Nothing) Then
                GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota indicata", rel, eer)
                Return False
            ElseIf dp.QcStrato(iqc).Tipo = Geo.TipoTerreno.Terreno AndAlso (dp.QcStrato(iqc).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine _
                OrElse dp.QcStrato(iqc).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica) Then
                ' Fine-grained or highly organic soil of type Terreno counts as cohesive. This test
                ' must stay aligned with CalcolaQs, Indicato and Imposta.
                mqs = MetodoQs.TerrenoCoesivo
            Else
                mqs = MetodoQs.TerrenoNonCoesivo
            End If
        End If
        ' ControllaDatiPerQs receives 2 only for cohesive soil in total stresses and 1 for the
        ' other two paths, the same selector CalcolaQs passes to CalcolaQsConSommaFs1.
        If mqs = MetodoQs.TerrenoNonCoesivo Then
            ' Terreno non coesivo
            If Not ControllaDatiPerQs(dp, ida, iqc, 1, rel, eer) Then Return False
        Else
            ' Terreno coesivo
            If m_qsc = MetodoQsCoe.TensioniTotali Then
                If Not ControllaDatiPerQs(dp, ida, iqc, 2, rel, eer) Then Return False
            Else
                If Not ControllaDatiPerQs(dp, ida, iqc, 1, rel, eer) Then Return False
            End If
        End If

        ' Resistenze nulle in caso di liquefazione
        If Not dp.QcLiqOk(iqc) Then
            ' A liquefiable point keeps the zeros written above and returns True, so the caller
            ' sees a completed calculation, not a failure.
            If rel IsNot Nothing Then
                Dim eqs As New RelEParagrafo(rel.Relazione)
                eqs.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If

        ' Calcola valori fs e qs per il terreno non coesivo o coesivo
        If mqs = MetodoQs.TerrenoNonCoesivo Then
            ' Dispatch by resolved soil type and m_qsc: non-cohesive to CalcolaFsNon, cohesive in
            ' effective stresses to CalcolaFsCoe1, cohesive in total stresses to CalcolaFsCoe.
            Return CalcolaFsNon(dp, ida, iqc, fsic, rel, eer)
        Else
            If m_qsc = MetodoQsCoe.TensioniEfficaci Then
                Return CalcolaFsCoe1(dp, ida, iqc, fsic, rel, eer)
            Else
                Return CalcolaFsCoe(dp, ida, iqc, fsic, rel, eer)
            End If
        End If
    End Function

    '''<summary>Ricalcola le resistenze laterali dopo che e' stato cambiato il QsIdro o il numero dei cu validi</summary>
    Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' Indici dei cu validi e non
        Dim ncu As Integer = -1  ' Numero di Cu validi
        ' ncu stays -1 when the layer is missing, which makes the method return False before the
        ' later steps. Selector 2 is passed only for cohesive layers in total stresses, 1
        ' otherwise.
        If dp.StTerreno(ist) IsNot Nothing Then
            If dp.StTerreno(ist).Tipo = Geo.TipoTerreno.Terreno AndAlso (dp.StTerreno(ist).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine _
                OrElse dp.StTerreno(ist).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica) Then
                ' Terreno coesivo
                If m_qsc = MetodoQsCoe.TensioniTotali Then
                    ' Resistenza in condizioni non drenate
                    ncu = CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.AGI, 2, fsic, orel, eer)
                Else
                    ' Resistenza in condizioni drenate
                    ncu = CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.AGI, 1, fsic, orel, eer)
                End If
            Else
                ' Terreno non coesivo
                ncu = CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.AGI, 1, fsic, orel, eer)
            End If
        End If
        ' The three base steps run in order with the valid Cu count from the first; a negative
        ' count or any False result stops the chain.
        If ncu < 0 Then Return False

        ' Replica valori originali
        If Not CalcolaQsConSommaFs2(dp, ist, ncu, fsic, orel, eer) Then Return False

        ' Determina Qs opzionato (definitivo)
        Return CalcolaQsConSommaFs3(dp, ist, ncu, fsic, orel, eer)
    End Function

    '''<summary>Determina se il metodo e' indicato o meno dato il palo ed il terreno</summary>
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
        ' Indicazione
        GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

        ' Determina se il metodo e' applicabile
        Dim g As GeoTerreno = dp.StTerreno(ist)
        Dim ide As Geo.MCalIndicazione
        ' The method name is written to the report first; a missing layer or a type other than
        ' Terreno adds an error and returns NonIndicato without consulting the class rating.
        If g Is Nothing Then
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        If g.Tipo <> Geo.TipoTerreno.Terreno Then
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If
        ' The class-based rating is added to the report before the data checks, so a later
        ' NonIndicato comes after the rating line.
        ide = Indicato(dp.Palo.Tipo, g.ClasseTerreno)
        GeoPalo.AggiungiTestoRelIdoneita(ide, rl)

        ' Determina se ci sono dati sufficienti per il terreno
        If cdd Then
            ' With cdd set, a cohesive layer in total stresses needs at least one su value, any
            ' other case at least one phi value; only the class is tested here, since layers of
            ' other types have already returned.
            If (g.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine) OrElse (g.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica) Then
                If m_qsc = MetodoQsCoe.TensioniTotali Then
                    If g.SuNumero <= 0 Then
                        GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di resistenza al taglio non drenata.", rl)
                        Return Geo.MCalIndicazione.NonIndicato
                    End If
                Else
                    If g.FiNumero <= 0 Then
                        GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di angolo di resistenza al taglio.", rl)
                        Return Geo.MCalIndicazione.NonIndicato
                    End If
                End If
            Else
                If g.FiNumero <= 0 Then
                    GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di angolo di resistenza al taglio.", rl)
                    Return Geo.MCalIndicazione.NonIndicato
                End If
            End If
        End If

        ' Idoneita'
        Return ide
    End Function

    '''<summary>Assegna un livello generico al metodo: -2 ridotto,..., 0 medio,..., +2 ottimizzato</summary>
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
        ' Resets every option: classification-based soil type, total stresses and no cap, with the
        ' k coefficient from Util.CalcolaLivello between bounds 0 and 1.
        m_mqs = MetodoQs.DaClassificazione
        m_ckn = Util.CalcolaLivello(0.0#, 1.0#, liv)
        m_qsc = MetodoQsCoe.TensioniTotali
        ' Cohesive layers (type Terreno, fine-grained or highly organic) get MetodoZcSuD.Nessuno;
        ' all others, and a missing layer, get Utente.
        If dp.StTerreno(ist) IsNot Nothing Then
            If dp.StTerreno(ist).Tipo = Geo.TipoTerreno.Terreno AndAlso (dp.StTerreno(ist).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine _
                OrElse dp.StTerreno(ist).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica) Then
                m_mzc = MetodoZcSuD.Nessuno
            Else
                m_mzc = MetodoZcSuD.Utente
            End If
        Else
            m_mzc = MetodoZcSuD.Utente
        End If
        m_zc0 = Util.CalcolaLivello(8.0#, 16.0#, liv)
        m_lqn = False
    End Sub

    '''<summary>Nome del metodo</summary>
    Public Overrides Function Nome(ByVal ns As Boolean) As String
        ' True returns the bare name used in messages and report headings; False wraps it in a
        ' short sentence with the name in quotes.
        If ns Then
            Return Nome()
        Else
            Return String.Format("Metodo ""{0}"".", Nome())
        End If
    End Function

    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        ' ino prefixes the static description with the word Metodo and the method name.
        If ino Then
            Return "Metodo " & Nome() & ". " & Descrizione()
        Else
            Return Descrizione()
        End If
    End Function

    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
        ' Returns only the number of errors this call added, by comparing the listener's count
        ' before and after the checks.
        Dim noe As Integer = aee.NumeroErrori

        ' Controlla paramteri
        If (m_ckn < 0.0#) OrElse (m_ckn > 1.0#) Then
            ' The k coefficient must lie in 0..1, bounds included; no report is passed, so the
            ' error goes only to the listener.
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "valore del coefficiente k non valido", Nothing, aee)
        End If
        ' A zero or negative ratio is reported; with ratio 0, CalcolaZc would return PaTerZ0
        ' itself.
        If m_zc0 <= 0.0# Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "rapporto profondità critica/diametro nullo", Nothing, aee)
        End If

        Return aee.NumeroErrori - noe
    End Function

    Public Overrides Function Clone() As GeoPaloMetQs
        ' Built by the copy constructor, so both the base state and all six AGI options are
        ' carried over and the runtime type is kept.
        Return New GeoPaloMetQsAgi(Me)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Base equality is checked first; doubles are compared exactly, so 0.5 and a computed
        ' 0.49999 count as different.
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is GeoPaloMetQsAgi) Then Return False
        Dim a As GeoPaloMetQsAgi = CType(obj, GeoPaloMetQsAgi)
        If Me.m_mqs <> a.m_mqs Then Return False
        If Me.m_ckn <> a.m_ckn Then Return False
        If Me.m_qsc <> a.m_qsc Then Return False
        If Me.m_mzc <> a.m_mzc Then Return False
        If Me.m_zc0 <> a.m_zc0 Then Return False
        If Me.m_lqn <> a.m_lqn Then Return False
        Return True
    End Function

    Public Overloads Shared Operator =(ByVal a As GeoPaloMetQsAgi, ByVal b As GeoPaloMetQsAgi) As Boolean
        ' Two Nothing operands are equal, a Nothing left operand with a non-Nothing right one is
        ' not, otherwise Equals decides.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    Public Overloads Shared Operator <>(ByVal a As GeoPaloMetQsAgi, ByVal b As GeoPaloMetQsAgi) As Boolean
        Return Not (a = b)
    End Operator

#Region "XmlConvert"

    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
        ' One element carries version 1.0 and the six options as attributes, enums as integers and
        ' doubles and booleans through XmlConvert, followed by the base content as a child before
        ' closing.
        wrt.WriteStartElement("GeoPaloMetQsAgi", ns_uri)
        ' versione is written first because ConvertiDaXml requires it to be the first attribute.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("mqs", ns_uri, System.Xml.XmlConvert.ToString(CInt(m_mqs)))
        wrt.WriteAttributeString("ckn", ns_uri, System.Xml.XmlConvert.ToString(m_ckn))
        wrt.WriteAttributeString("qsc", ns_uri, System.Xml.XmlConvert.ToString(CInt(m_qsc)))
        wrt.WriteAttributeString("mzc", ns_uri, System.Xml.XmlConvert.ToString(CInt(m_mzc)))
        wrt.WriteAttributeString("zc0", ns_uri, System.Xml.XmlConvert.ToString(m_zc0))
        wrt.WriteAttributeString("lqn", ns_uri, System.Xml.XmlConvert.ToString(m_lqn))
        MyBase.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
        ' The reader must sit on a GeoPaloMetQsAgi element whose first attribute is versione with
        ' value 1.0; each failure throws its own exception type.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQsAgi" Then Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsAgi", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsAgi", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetQsAgi", rdr.Value)
        m_lqn = False 'assegnato di default, se nel file non è presente
        ' Remaining attributes are matched by local name in any order; unknown names are skipped,
        ' and missing ones leave the current field values, except m_lqn, reset above.
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "mqs" : m_mqs = CType(System.Xml.XmlConvert.ToInt32(rdr.Value), MetodoQs)
                Case "ckn" : m_ckn = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "qsc" : m_qsc = CType(System.Xml.XmlConvert.ToInt32(rdr.Value), MetodoQsCoe)
                Case "mzc" : m_mzc = CType(System.Xml.XmlConvert.ToInt32(rdr.Value), MetodoZcSuD)
                Case "zc0" : m_zc0 = System.Xml.XmlConvert.ToDouble(rdr.Value)
                Case "lqn" : m_lqn = System.Xml.XmlConvert.ToBoolean(rdr.Value)
            End Select
        End While
        ' Returns to the element to record its depth; if the next node is not deeper, the element
        ' has no children and nothing more is read.
        rdr.MoveToElement()
        Dim dep As Integer = rdr.Depth
        rdr.Read()
        If rdr.Depth <= dep Then Exit Sub

        ' Legge gli elementi interni
        Do
            ' The first child element is handed to the base class, then XmlEsciDaElemento is
            ' called with the recorded depth and the method returns; other node kinds such as
            ' whitespace are skipped.
            If rdr.NodeType = XmlNodeType.Element Then
                MyBase.ConvertiDaXml(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, dep)
                Exit Sub
            End If
            rdr.Read()
            If rdr.Depth <= dep Then Exit Sub
        Loop
    End Sub

    Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix gives the bare element name, otherwise prefix:GeoPaloMetQsAgi,
        ' whose local part is the name ConvertiDaXml checks.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetQsAgi"
        Else
            Return ns_prefix & ":GeoPaloMetQsAgi"
        End If
    End Function

#End Region

End Class
