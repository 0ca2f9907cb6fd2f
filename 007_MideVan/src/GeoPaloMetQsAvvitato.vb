' Computes the unit lateral friction of screwed piles, in compression and in traction, at each
' test depth. The shaft is split into spiral and bare segments according to the friction material
' reported for that depth. CalcolaQs picks a cohesive or non-cohesive variant from the layer
' classification and runs three base summation phases in order. CalcolaFs chooses the soil model
' from MetQs and then runs either CalcolaFsNon (effective stress with k, delta and a critical
' depth) or CalcolaFsCoe (alpha times undrained strength). Both paths read fifteen method/value
' fields, which the constructors, Imposta, Controlla, Equals and the XML routines must all handle.
Imports System.Drawing
Imports System.Xml
Imports Geo

''' <summary>
''' Attrito laterale di pali infissi per avvitamento.
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoPaloMetQsAvvitato
    Inherits GeoPaloMetQs
    ''' <summary>
    ''' Tipo di metodo per l'attrito laterale, coesivo o incoerente.
    ''' </summary>
    <Serializable()> _
    Public Enum MetodoQs
        ''' <summary>
        ''' Assume incoerente se Categoria_SU non e' ne' a grana fine ne' altamente organica, 
        ''' coesivo altrimenti.
        ''' </summary>
        DaClassificazione
        ''' <summary>
        ''' Terreno incoerente.
        ''' </summary>
        TerrenoNonCoesivo
        ''' <summary>
        ''' Terreno coesivo.
        ''' </summary>
        TerrenoCoesivo
    End Enum
    ''' <summary>
    ''' Metodo di calcolo di kappa per i terreni non coesivi.
    ''' </summary>
    <Serializable()> _
    Public Enum MetodoKappaNonCoe
        ''' <summary>
        ''' Valore suggerito in funzione del tratto (asta o spirale).
        ''' </summary>
        Suggerito
        ''' <summary>
        ''' Valore costante assegnato dall'utente.
        ''' </summary>
        Assegnato
    End Enum
    ''' <summary>
    ''' Metodo di calcolo di delta per i terreni non coesivi.
    ''' </summary>
    <Serializable()> _
    Public Enum MetodoDeltaNonCoe
        ''' <summary>
        ''' Valore suggerito in funzione del tratto (asta o spirale).
        ''' </summary>
        Suggerito
        ''' <summary>
        ''' Valore costante assegnato dall'utente.
        ''' </summary>
        Assegnato
    End Enum
    ''' <summary>
    ''' Metodo di calcolo di alfa per i terreni coesivi.
    ''' </summary>
    <Serializable()> _
    Public Enum MetodoAlfaCoe
        ''' <summary>
        ''' Valore suggerito in funzione del tratto (asta o spirale).
        ''' </summary>
        Suggerito
        ''' <summary>
        ''' Valore costante assegnato dall'utente.
        ''' </summary>
        Assegnato
        ''' <summary>
        ''' In funzione della Su.
        ''' </summary>
        DaSu
    End Enum
    ''' <summary>
    ''' Metodo di calcolo del rapporto profondita' critica/diametro.
    ''' </summary>
    <Serializable()> _
    Public Enum MetodoZcSuD
        ''' <summary>
        ''' Non applicato.
        ''' </summary>
        Nessuno
        ''' <summary>
        ''' Assegnato dall'utente.
        ''' </summary>
        Utente
    End Enum
    ''' <summary>
    ''' Nome del metodo.
    ''' </summary>
    ''' <returns>Nome del metodo</returns>
    Public Overloads Shared Function Nome() As String
        ' The bare name is returned by Nome(True), wrapped in quotes by Nome(False), and prefixed
        ' to the text by Descrizione(True).
        Return "Avvitato"
    End Function
    ''' <summary>
    ''' Descrizione del metodo.
    ''' </summary>
    ''' <returns>Descrizione del metodo</returns>
    Public Overloads Shared Function Descrizione() As String
        ' Plain-text summary returned by Descrizione(False). Descrizione(True) puts the method
        ' name in front of it. Descrizione(rl) writes a longer, formatted version into a report.
        Return "La portata per attrito laterale viene calcolata ricorrendo ai risultati di ricerche sperimentali e all'empirismo, " & _
            "sui quali si basa la trattazione presente in letteratura. " & _
            "Il contributo laterale viene suddiviso in due aliquote, quella dei tratti con spire e quella " & _
            "dei tratti in cui il fusto ne è privo. " & _
            "Questo metodo e' applicabile a terreni coesivi e non coesivi, solo per pali infissi per avvitamento."
    End Function
    ''' <summary>
    ''' Descrizione delle relazioni per il calcolo della portata.
    ''' </summary>  
    ''' <param name="rl">Relazione in cui inserire il testo</param>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
        'Descrizione
        Dim r1 As New RelEParagrafo(rl)
        ' Every Inserisci call appends one run to the same paragraph, so the order of the calls is
        ' the order of the text. A style argument affects only the run it is passed with, turning
        ' it into Greek characters or a subscript.
        r1.Inserisci("La portata per attrito laterale dei pali infissi per avvitamento, viene " & _
            "calcolata ricorrendo ai risultati di ricerche sperimentali e all'empirismo, sui quali si basa la trattazione " & _
            "presente in letteratura. Il contributo laterale viene suddiviso in due aliquote, quella dei tratti con spire " & _
            "e quella dei tratti in cui il fusto ne è privo. ")
        r1.Inserisci("Nei terreni sciolti, l'attrito laterale è valutato in termini di " & _
            "tensioni efficaci, in funzione ")
        r1.Inserisci("di un coefficiente di spinta orizzontale k, dell'angolo " & _
            "di attrito palo-terreno ")
        ' The symbol is a Latin letter shown with the Greco character style. RelFormula uses the
        ' same letters, so changing one here changes the symbol shown and breaks agreement with
        ' the formulas.
        r1.Inserisci("d", RelStileTes.RelCarTipo.Greco)
        r1.Inserisci(" e della tensione verticale efficace ")
        r1.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        r1.Inserisci("'")
        r1.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
        ' The spiral-segment wording (k equal to k0, delta equal to the friction angle) matches
        ' the suggested multipliers of 1.0 that CalcolaCoefK and CalcolaCoefD return for spiral
        ' materials.
        r1.Inserisci(". " & _
            "Nel tratto a spirale, usualmente si può porre k = k")
        r1.Inserisci("0", RelStileTes.RelPosTesto.Pedice)
        r1.Inserisci(", ")
        r1.Inserisci("d", RelStileTes.RelCarTipo.Greco)
        r1.Inserisci(" = ")
        r1.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        r1.Inserisci("'" & _
            ", e superficie laterale valutata " & _
            "in funzione del diametro della spira. ")
        ' The bare-shaft wording gives 0.7 k0 and 2/3 of the friction angle. The suggested values
        ' in CalcolaCoefK and CalcolaCoefD are 0.7 and 0.667, so the report and the calculation
        ' agree.
        r1.Inserisci("Lungo l'asta del palo (tratto privo di spire), normalmente si pone k = 0.7" & _
            "k")
        r1.Inserisci("0", RelStileTes.RelPosTesto.Pedice)
        r1.Inserisci(", ")
        r1.Inserisci("d", RelStileTes.RelCarTipo.Greco)
        r1.Inserisci("=2/3")
        r1.Inserisci("j", RelStileTes.RelCarTipo.Greco)
        r1.Inserisci("'" & _
            ", e superficie laterale valutata " & _
            "in funzione del diametro dell'asta. ")
        ' The cohesive wording describes friction as alpha times su. The alpha values are chosen
        ' in CalcolaAlfa, either suggested per segment, assigned, or interpolated from su.
        r1.Inserisci("Per terreni coesivi, l'attrito laterale è valutato in termini di " & _
            "tensioni totali, utilizzando la resistenza al " & _
            "taglio non drenata s")
        r1.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
        r1.Inserisci(", moltiplicata per un coefficiente di adesione ")
        r1.Inserisci("a", RelStileTes.RelCarTipo.Greco)
        ' The critical-depth sentence describes the cap applied in CalcolaFiK0S1vNon. There, below
        ' zc, the vertical stress is taken at zc instead of at the test depth.
        r1.Inserisci(". In condizioni drenate, viene inoltre valutata la profondità critica z")
        r1.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        r1.Inserisci(" oltre cui l'attrito rimane costante, secondo il diametro del palo.")
        r1.Inserisci(" Questo metodo e' applicabile a terreni non coesivi e coesivi, solo per pali infissi per avvitamento.")
        ' The formulas are appended after the descriptive paragraph, so they come after it in the
        ' report.
        RelFormula(rl)
    End Sub
    ''' <summary>
    ''' Builds two formula paragraphs, first non-cohesive and then cohesive. Each run is a separate
    ''' RelTesto, so a subscript or Greek style can be attached to single runs. Unlike Descrizione,
    ''' the paragraphs are created without a parent and attached explicitly with rl.Aggiungi once
    ''' complete.
    ''' </summary>
    Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
        'Inserisce le formule
        Dim r1 As New RelEParagrafo()
        Dim t As RelTesto

        t = New RelTesto()
        t.Stringa = "f"
        r1.Inserisci(t)
        t = New RelTesto()
        t.Stringa = "s,lim"
        ' StileCrea is called only on runs that need a subscript or Greek style, right before
        ' Stile is set. Plain runs are inserted with no style.
        t.StileCrea()
        t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        r1.Inserisci(t)
        t = New RelTesto()
        t.Stringa = " = k tan("
        r1.Inserisci(t)
        t = New RelTesto()
        t.Stringa = "d"
        t.StileCrea()
        t.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        r1.Inserisci(t)
        t = New RelTesto()
        t.Stringa = ") "
        r1.Inserisci(t)
        t = New RelTesto()
        t.Stringa = "s"
        t.StileCrea()
        t.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        r1.Inserisci(t)
        t = New RelTesto()
        t.Stringa = "'"
        r1.Inserisci(t)
        t = New RelTesto()
        t.Stringa = "v0"
        t.StileCrea()
        t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        r1.Inserisci(t)
        t = New RelTesto()
        t.Stringa = " (terreno non coesivo)"
        r1.Inserisci(t)
        ' The first paragraph, the non-cohesive limit friction, is complete and is attached here
        ' before r1 is pointed at a new paragraph.
        rl.Aggiungi(r1)

        ' r1 now refers to a new paragraph for the cohesive formula. The one already added keeps
        ' its content.
        r1 = New RelEParagrafo()
        t = New RelTesto()
        t.Stringa = "f"
        r1.Inserisci(t)
        t = New RelTesto()
        t.Stringa = "s,lim"
        t.StileCrea()
        t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        r1.Inserisci(t)
        t = New RelTesto()
        t.Stringa = " = "
        r1.Inserisci(t)
        t = New RelTesto()
        t.Stringa = "a"
        t.StileCrea()
        t.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        r1.Inserisci(t)
        t = New RelTesto()
        t.Stringa = " s"
        r1.Inserisci(t)
        t = New RelTesto()
        t.Stringa = "u"
        t.StileCrea()
        t.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        r1.Inserisci(t)
        t = New RelTesto()
        t.Stringa = " (terreno coesivo)"
        r1.Inserisci(t)
        rl.Aggiungi(r1)

    End Sub
    ''' <summary>
    ''' Indica se il metodo e' applicabile.
    ''' </summary>
    ''' <param name="ms">Modalita' di esecuzione</param>
    ''' <param name="ct">Classe del terreno alla profondita' del test</param>
    ''' <returns>Indicazione</returns>
    Public Overloads Shared Function Indicato(ByVal ms As ModEsecPalo, ByVal ct As GeoClasseTerreno) As MCalIndicazione
        ' Only coarse-grained and fine-grained soils with a screwed execution mode are reported as
        ' suitable. Every other category, including highly organic soil, falls through to
        ' NonIndicato, even though CalcolaFs treats organic soil as cohesive.
        Select Case ct.Categoria
            Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa, GeoClasseTerreno.SUCategoria.TerraAGranaFine
                If ms = ModEsecPalo.Avvitato Then
                    Return MCalIndicazione.Indicato
                End If
            Case Else
        End Select
        Return MCalIndicazione.NonIndicato
    End Function
    ''' <summary>
    ''' Indica se il metodo e' applicabile.
    ''' </summary>
    ''' <param name="ms">Modalita' di esecuzione</param>
    ''' <param name="ct">Classe della roccia alla profondita' del test</param>
    ''' <returns>Indicazione</returns>
    Public Overloads Shared Function Indicato(ByVal ms As ModEsecPalo, ByVal ct As GeoClasseRoccia) As MCalIndicazione
        ' Rock is never suitable for this method, whatever the execution mode.
        Return MCalIndicazione.NonIndicato
    End Function
    ''' <summary>
    ''' Calcola il coefficiente kappa.
    ''' </summary>
    ''' <param name="mknca">Metodo di calcolo kappa asta</param>
    ''' <param name="mknca1">Valore assegnato kappa asta</param>
    ''' <param name="mkncs">Metodo di calcolo kappa spirale</param>
    ''' <param name="mkncs1">Valore assegnato kappa spirale</param>
    ''' <param name="tmat">Tipo di materiale in calcolo</param>
    ''' <returns>Valore del coefficiente</returns>
    Public Shared Function CalcolaCoefK(ByVal mknca As MetodoKappaNonCoe, ByVal mknca1 As Double, ByVal mkncs As MetodoKappaNonCoe, ByVal mkncs1 As Double, ByVal tmat As TipoMatAttrito) As Double
        ' The spiral branch is taken for SpiraViteAcciaio and for Terreno materials; every other
        ' material uses the bare-shaft settings. Suggerito gives 1.0 on the spiral and 0.7 on the
        ' shaft. Assegnato returns the user value unchanged, so a value of 0 cancels the friction.
        If tmat = TipoMatAttrito.SpiraViteAcciaio OrElse tmat = TipoMatAttrito.Terreno Then
            If mkncs = MetodoKappaNonCoe.Assegnato Then
                Return mkncs1
            Else
                Return 1.0#
            End If
        Else
            If mknca = MetodoKappaNonCoe.Assegnato Then
                Return mknca1
            Else
                Return 0.7
            End If
        End If
    End Function
    ''' <summary>
    ''' Calcola il coefficiente delta.
    ''' </summary>
    ''' <param name="mdnca">Metodo di calcolo delta asta</param>
    ''' <param name="mdnca1">Valore assegnato delta asta</param>
    ''' <param name="mdncs">Metodo di calcolo delta spirale</param>
    ''' <param name="mdncs1">Valore assegnato delta spirale</param>
    ''' <param name="tmat">Tipo di materiale in calcolo</param>
    ''' <returns>Valore del coefficiente</returns>
    Public Shared Function CalcolaCoefD(ByVal mdnca As MetodoDeltaNonCoe, ByVal mdnca1 As Double, ByVal mdncs As MetodoDeltaNonCoe, ByVal mdncs1 As Double, ByVal tmat As TipoMatAttrito) As Double
        ' Delta is returned as a multiplier of the friction angle, not as an angle. CalcolaFsNon
        ' uses it as tan(delta × phi). The material split and Assegnato behave as in CalcolaCoefK;
        ' Suggerito gives 1.0 on the spiral and 0.667 on the shaft.
        If tmat = TipoMatAttrito.SpiraViteAcciaio OrElse tmat = TipoMatAttrito.Terreno Then
            If mdncs = MetodoDeltaNonCoe.Assegnato Then
                Return mdncs1
            Else
                Return 1.0#
            End If
        Else
            If mdnca = MetodoDeltaNonCoe.Assegnato Then
                Return mdnca1
            Else
                Return 0.667
            End If
        End If
    End Function

    ''' <summary>
    ''' Calcola il coefficiente alfa.
    ''' </summary>
    ''' <param name="macca">Metodo di calcolo alfa asta</param>
    ''' <param name="macca1">Valore assegnato alfa asta</param>
    ''' <param name="maccs">Metodo di calcolo alfa spirale</param>
    ''' <param name="maccs1">Valore assegnato alfa spirale</param>
    ''' <param name="su">Valore della resistenza al taglio non drenata</param>
    ''' <param name="tmat">Tipo di materiale in calcolo</param>
    ''' <returns>Valore del coefficiente</returns>
    Public Shared Function CalcolaAlfa(ByVal macca As MetodoAlfaCoe, ByVal macca1 As Double, ByVal maccs As MetodoAlfaCoe, ByVal maccs1 As Double, ByVal su As Double, ByVal tmat As TipoMatAttrito) As Double
        ' The same spiral/shaft split as CalcolaCoefK selects which method and assigned value
        ' apply. Only DaSu reads su.
        If tmat = TipoMatAttrito.SpiraViteAcciaio OrElse tmat = TipoMatAttrito.Terreno Then
            Select Case maccs
                Case MetodoAlfaCoe.Assegnato
                    Return maccs1
                Case MetodoAlfaCoe.DaSu
                    If su <= 0.25 Then Return 1.0#
                    ' DaSu interpolates linearly from alpha 1.0 at su 0.25 down to 0.5 at su 0.7.
                    ' For example, su = 0.475 gives 1.0 + 0.225 × (-0.5) / 0.45 = 0.75. Values
                    ' below the range stay at 1.0 and values above it at 0.5, so the curve is
                    ' continuous at both ends.
                    If su <= 0.7 Then Return 1.0# + (su - 0.25) * (0.5 - 1.0#) / (0.7 - 0.25)
                    Return 0.5
                Case Else
                    Return 1.0#
            End Select
        Else
            Select Case macca
                Case MetodoAlfaCoe.Assegnato
                    Return macca1
                Case MetodoAlfaCoe.DaSu
                    If su <= 0.25 Then Return 1.0#
                    If su <= 0.7 Then Return 1.0# + (su - 0.25) * (0.5 - 1.0#) / (0.7 - 0.25)
                    Return 0.5
                Case Else
                    ' Suggerito, and any unknown method value, gives 0.75 on the bare shaft,
                    ' against 1.0 on the spiral.
                    Return 0.75
            End Select
        End If
    End Function
    ''' <summary>
    ''' Crea un metodo di calcolo.
    ''' </summary>
    Public Sub New()
        ' The defaults put every coefficient on Suggerito, with assigned values equal to the
        ' suggested ones (0.7, 1.0, 0.667, 1.0, 0.75, 1.0). Switching a method to Assegnato
        ' therefore starts from the same result. The critical depth is enabled with a ratio of 12
        ' diameters.
        Me.New(MetodoQs.DaClassificazione, MetodoKappaNonCoe.Suggerito, 0.7, _
            MetodoKappaNonCoe.Suggerito, 1.0, _
            MetodoDeltaNonCoe.Suggerito, 0.667, _
            MetodoDeltaNonCoe.Suggerito, 1.0, _
            MetodoAlfaCoe.Suggerito, 0.75, _
            MetodoAlfaCoe.Suggerito, 1.0, _
            MetodoZcSuD.Utente, 12.0)
    End Sub
    ''' <summary>
    ''' Crea un metodo di calcolo.
    ''' </summary>
    ''' <param name="mqs">Tipo di attrito laterale</param>
    ''' <param name="mknca">Modalita' di calcolo kappa asta</param>
    ''' <param name="mknca1">Valore kappa asta</param>
    ''' <param name="mkncs">Modalita' di calcolo kappa spirale</param>
    ''' <param name="mkncs1">Valore kappa spirale</param>
    ''' <param name="mdnca">Modalita' di calcolo delta asta</param>
    ''' <param name="mdnca1">Valore delta asta</param>
    ''' <param name="mdncs">Modalita' di calcolo delta spirale</param>
    ''' <param name="mdncs1">Valore delta spirale</param>
    ''' <param name="macca">Modalita' di calcolo alfa asta</param>
    ''' <param name="macca1">Valore alfa asta</param>
    ''' <param name="maccs">Modalita' di calcolo alfa spirale</param>
    ''' <param name="maccs1">Valore alfa spirale</param>
    ''' <param name="mzc">Modalita' di calcolo del rapporto profondita' critica diametro palo</param>
    ''' <param name="zc0">Rapporto profondita' critica diametro palo</param>
    Public Sub New(ByVal mqs As MetodoQs, ByVal mknca As MetodoKappaNonCoe, ByVal mknca1 As Double, _
            ByVal mkncs As MetodoKappaNonCoe, ByVal mkncs1 As Double, _
            ByVal mdnca As MetodoDeltaNonCoe, ByVal mdnca1 As Double, _
            ByVal mdncs As MetodoDeltaNonCoe, ByVal mdncs1 As Double, _
            ByVal macca As MetodoAlfaCoe, ByVal macca1 As Double, _
            ByVal maccs As MetodoAlfaCoe, ByVal maccs1 As Double, _
            ByVal mzc As MetodoZcSuD, ByVal zc0 As Double)
        ' Only stores the arguments, with no range checks. Negative coefficients or a non-positive
        ' ratio are reported later by Controlla, not rejected here.
        m_mqs = mqs
        m_mknca = mknca
        m_mknca1 = mknca1
        m_mkncs = mkncs
        m_mkncs1 = mkncs1
        m_mdnca = mdnca
        m_mdnca1 = mdnca1
        m_mdncs = mdncs
        m_mdncs1 = mdncs1
        m_macca = macca
        m_macca1 = macca1
        m_maccs = maccs
        m_maccs1 = maccs1
        m_mzc = mzc
        m_zc0 = zc0
    End Sub
    ''' <summary>
    ''' Costruttore di copia.
    ''' </summary>
    ''' <param name="m">Oggetto da copiare</param>
    Public Sub New(ByVal m As GeoPaloMetQsAvvitato)
        ' The base constructor copies the inherited state before the fifteen method and value
        ' fields are copied. Clone relies on this constructor for a full copy.
        MyBase.New(m)
        m_mqs = m.m_mqs
        m_mknca = m.m_mknca
        m_mknca1 = m.m_mknca1
        m_mkncs = m.m_mkncs
        m_mkncs1 = m.m_mkncs1
        m_mdnca = m.m_mdnca
        m_mdnca1 = m.m_mdnca1
        m_mdncs = m.m_mdncs
        m_mdncs1 = m.m_mdncs1
        m_macca = m.m_macca
        m_macca1 = m.m_macca1
        m_maccs = m.m_maccs
        m_maccs1 = m.m_maccs1
        m_mzc = m.m_mzc
        m_zc0 = m.m_zc0
    End Sub
    ''' <summary>
    ''' Metodo per il calcolo dell'attrito laterale.
    ''' </summary>
    Public Property MetQs() As MetodoQs
        Get
            Return m_mqs
        End Get
        Set(ByVal value As MetodoQs)
            m_mqs = value
        End Set
    End Property
    ''' <summary>
    ''' Soil-model selector read by CalcolaFs. DaClassificazione defers the choice to the layer at
    ''' each test depth; the other two values force the cohesive or non-cohesive path.
    ''' </summary>
    Dim m_mqs As MetodoQs
    ''' <summary>
    ''' Modo di calcolo del coefficiente kappa per terreni non coesivi, tratto nudo.
    ''' </summary>
    Public Property MetKappaAsta() As MetodoKappaNonCoe
        Get
            Return m_mknca
        End Get
        Set(ByVal value As MetodoKappaNonCoe)
            m_mknca = value
        End Set
    End Property
    ''' <summary>
    ''' Choice between the suggested and the assigned k for materials outside the spiral branch of
    ''' CalcolaCoefK.
    ''' </summary>
    Private m_mknca As MetodoKappaNonCoe
    ''' <summary>
    ''' Used only when m_mknca is Assegnato. Controlla flags negative values.
    ''' </summary>
    Private m_mknca1 As Double 'Valore costante kappa nudo, non coesivo
    ''' <summary>
    ''' Coeff. kappa non coe. assegnato tratto nudo.
    ''' </summary>
    Public Property CoefKappaAssegnatoAsta() As Double
        Get
            Return m_mknca1
        End Get
        Set(ByVal value As Double)
            m_mknca1 = value
        End Set
    End Property
    ''' <summary>
    ''' Modo di calcolo del coefficiente kappa per terreni non coesivi, tratto a spirale.
    ''' </summary>
    Public Property MetKappaSpirale() As MetodoKappaNonCoe
        Get
            Return m_mkncs
        End Get
        Set(ByVal value As MetodoKappaNonCoe)
            m_mkncs = value
        End Set
    End Property
    ''' <summary>
    ''' Choice between the suggested and the assigned k for SpiraViteAcciaio and Terreno materials.
    ''' </summary>
    Private m_mkncs As MetodoKappaNonCoe
    ''' <summary>
    ''' Assigned spiral k, read only when m_mkncs is Assegnato and checked for sign by Controlla.
    ''' </summary>
    Private m_mkncs1 As Double
    Public Property CoefKappaAssegnatoSpirale() As Double
        Get
            Return m_mkncs1
        End Get
        Set(ByVal value As Double)
            m_mkncs1 = value
        End Set
    End Property
    ''' <summary>
    ''' Modo di calcolo del coefficiente delta per terreni non coesivi, tratto nudo.
    ''' </summary>
    Public Property MetDeltaAsta() As MetodoDeltaNonCoe
        Get
            Return m_mdnca
        End Get
        Set(ByVal value As MetodoDeltaNonCoe)
            m_mdnca = value
        End Set
    End Property
    ''' <summary>
    ''' Selects how the delta multiplier is obtained on the bare shaft.
    ''' </summary>
    Private m_mdnca As MetodoDeltaNonCoe
    ''' <summary>
    ''' A multiplier of the friction angle, not an angle. The default constructor sets it to 0.667,
    ''' Imposta to 0.7; either matters only under Assegnato.
    ''' </summary>
    Private m_mdnca1 As Double 'Valore costante delta nudo, non coesivo
    ''' <summary>
    ''' Coeff. delta non coe. assegnato tratto nudo.
    ''' </summary>
    Public Property CoefDeltaAssegnatoAsta() As Double
        Get
            Return m_mdnca1
        End Get
        Set(ByVal value As Double)
            m_mdnca1 = value
        End Set
    End Property
    ''' <summary>
    ''' Modo di calcolo del coefficiente delta per terreni non coesivi, tratto a spirale.
    ''' </summary>
    Public Property MetDeltaSpirale() As MetodoDeltaNonCoe
        Get
            Return m_mdncs
        End Get
        Set(ByVal value As MetodoDeltaNonCoe)
            m_mdncs = value
        End Set
    End Property
    ''' <summary>
    ''' Selects how the delta multiplier is obtained on spiral materials.
    ''' </summary>
    Private m_mdncs As MetodoDeltaNonCoe
    ''' <summary>
    ''' Assigned spiral delta multiplier, read only under Assegnato.
    ''' </summary>
    Private m_mdncs1 As Double
    ''' <summary>
    ''' Coeff. delta non coe. assegnato tratto a spirale.
    ''' </summary>
    Public Property CoefDeltaAssegnatoSpirale() As Double
        Get
            Return m_mdncs1
        End Get
        Set(ByVal value As Double)
            m_mdncs1 = value
        End Set
    End Property
    ''' <summary>
    ''' Modo di calcolo del coefficiente alfa per i terreni coesivi, tratto nudo.
    ''' </summary>
    Public Property MetAlfaAsta() As MetodoAlfaCoe
        Get
            Return m_macca
        End Get
        Set(ByVal value As MetodoAlfaCoe)
            m_macca = value
        End Set
    End Property
    ''' <summary>
    ''' Selects how alpha is obtained on the bare shaft: suggested, assigned, or interpolated from
    ''' su.
    ''' </summary>
    Private m_macca As MetodoAlfaCoe
    ''' <summary>
    ''' Assigned shaft alpha, read only when m_macca is Assegnato. Controlla flags negative values.
    ''' </summary>
    Private m_macca1 As Double

    ''' <summary>
    ''' Exposes the assigned shaft alpha. With DaSu or Suggerito the stored value is kept but
    ''' ignored.
    ''' </summary>
    Public Property CoefAlfaAssegnatoAsta() As Double
        Get
            Return m_macca1
        End Get
        Set(ByVal value As Double)
            m_macca1 = value
        End Set
    End Property
    ''' <summary>
    ''' Modo di calcolo del coefficiente alfa per i terreni coesivi, tratto a spirale.
    ''' </summary>
    Public Property MetAlfaSpirale() As MetodoAlfaCoe
        Get
            Return m_maccs
        End Get
        Set(ByVal value As MetodoAlfaCoe)
            m_maccs = value
        End Set
    End Property
    ''' <summary>
    ''' Selects how alpha is obtained for spiral materials.
    ''' </summary>
    Private m_maccs As MetodoAlfaCoe
    ''' <summary>
    ''' Assigned spiral alpha, read only when m_maccs is Assegnato.
    ''' </summary>
    Private m_maccs1 As Double
    ''' <summary>
    ''' Exposes the assigned spiral alpha. It is serialized and compared like the other values even
    ''' while unused.
    ''' </summary>
    Public Property CoefAlfaAssegnatoSpirale() As Double
        Get
            Return m_maccs1
        End Get
        Set(ByVal value As Double)
            m_maccs1 = value
        End Set
    End Property
    ''' <summary>
    ''' Modo di calcolo della profondita' critica in S.U..
    ''' </summary>
    Public Property MetZcSuD() As MetodoZcSuD
        Get
            Return m_mzc
        End Get
        Set(ByVal value As MetodoZcSuD)
            m_mzc = value
        End Set
    End Property
    ''' <summary>
    ''' Utente places the critical depth at m_zc0 average diameters below the reference elevation.
    ''' Nessuno makes CalcolaZc fall back to dp.PaZ1.
    ''' </summary>
    Private m_mzc As MetodoZcSuD
    ''' <summary>
    ''' Rapporto tra la profondita' critica e il diametro del palo in S.U..
    ''' </summary>
    Public Property MetZcSuD0Rapporto() As Double
        Get
            Return m_zc0
        End Get
        Set(ByVal value As Double)
            m_zc0 = value
        End Set
    End Property
    ''' <summary>
    ''' Ratio of critical depth to diameter. It is used only under Utente, yet Controlla requires it
    ''' to be positive in every mode.
    ''' </summary>
    Private m_zc0 As Double

    ''' <summary>
    ''' Non-cohesive friction at test depth iqc for every parameter set of the layer. Each set gets
    ''' a compression value (Qsc material coefficients) in QcFsc and a traction value (Qst material
    ''' coefficients, scaled by QsCoeffTraz) in QcFst. Only the compression coefficients and values
    ''' appear in the report. It always returns True.
    ''' </summary>
    Private Function CalcolaFsNon(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, _
            ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, _
            ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim kn, dn, kc, dc As Double
        Dim su, at As Double
        Dim zc As Double
        Dim fi() As Double
        Dim k0() As Double
        Dim s1v() As Double
        Dim icu As Integer
        Dim z As Double

        ' z is kept only for the report. The stress cap itself is applied inside CalcolaFiK0S1vNon
        ' from the same coordinate.
        z = dp.QcZ(iqc).Coordinata

        ' zc is computed once per depth and shared by every parameter set in the loop below.
        zc = CalcolaZc(m_mzc, m_zc0, dp)

        ' The compression and traction sides can lie in different segments: at the same depth one
        ' may be on a spiral and the other on the bare shaft. For that reason k and delta are
        ' evaluated separately for each material.
        kc = CalcolaCoefK(m_mknca, m_mknca1, m_mkncs, m_mkncs1, dp.QcMatAttritoQsc(iqc))
        kn = CalcolaCoefK(m_mknca, m_mknca1, m_mkncs, m_mkncs1, dp.QcMatAttritoQst(iqc))
        dc = CalcolaCoefD(m_mdnca, m_mdnca1, m_mdncs, m_mdncs1, dp.QcMatAttritoQsc(iqc))
        dn = CalcolaCoefD(m_mdnca, m_mdnca1, m_mdncs, m_mdncs1, dp.QcMatAttritoQst(iqc))

        ' The arrays hold one entry per parameter set (CuNumero). They are kept after the loop so
        ' the report can show the intermediate values.
        ReDim fi(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        ReDim k0(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        ReDim s1v(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)

        For icu = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
            CalcolaFiK0S1vNon(dp, iqc, fsic, zc, icu, fi(icu), k0(icu), s1v(icu))
            ' Despite its name, su holds the compression friction here. Example: kc = 1, K0 = 0.5,
            ' phi = 30°, dc = 1, s'v = 100 gives 0.5 × tan 30° × 100 ≈ 28.87. With shaft values
            ' 0.7 and 0.667, the traction line below gives 0.7 × 0.5 × tan 20.01° × 100 ≈ 12.75
            ' before QsCoeffTraz.
            su = kc * k0(icu) * Math.Tan(dc * fi(icu) * Math.PI / 180.0#) * s1v(icu)
            at = kn * k0(icu) * Math.Tan(dn * fi(icu) * Math.PI / 180.0#) * s1v(icu) * fsic.QsCoeffTraz
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(icu, iqc) = su
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(icu, iqc) = at
        Next

        ' Without a report object the calculation is complete. Everything below only writes text
        ' and never changes the stored results.
        If rel IsNot Nothing Then
            Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim r1 As RelEParagrafo
            Dim tab As RelETabella
            Dim rg As RelTabRiga
            Dim cl As RelTabCella

            opt.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative

            r1 = New RelEParagrafo(rel.Relazione)
            ' Elevations decrease with depth, since zc = ground elevation − ratio × diameter.
            ' Example: a ground elevation of 0, a ratio of 12 and a diameter of 0.5 give zc = −6,
            ' so a test at z = −8 lies below it and uses the stress at zc.
            If m_mzc <> MetodoZcSuD.Nessuno Then
                r1.Inserisci("La quota critica z")
                r1.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                r1.Inserisci(" vale ")
                r1.Inserisci(zc, UMisConvenzioni.Tipologia.Lunghezze, rel.UMConvenzioni, opt)
                r1.Inserisci(". La quota di interesse (")
                r1.Inserisci(z, UMisConvenzioni.Tipologia.Lunghezze, rel.UMConvenzioni, opt)
                If (z < zc) Then
                    r1.Inserisci(") è al di sotto della profondità critica, perciò nei calcoli si usa z")
                    r1.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                    r1.Inserisci(". ")
                Else
                    r1.Inserisci(") è al di sopra della profondità critica. ")
                End If
            End If
            ' With a single parameter set the values are written as a sentence. Otherwise a table
            ' with a grey header and one row per set is written, followed by a paragraph listing
            ' the compression results. The zc paragraph created above comes before the table.
            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                r1.Inserisci("L'angolo di attrito palo terreno è assunto pari a ")
                ' The multiplier is printed only when it differs from 1, so with suggested spiral
                ' values the text shows phi' alone.
                If (dc <> 1.0#) Then
                    r1.Inserisci(String.Format("{0:N3}×", dc))
                End If
                r1.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                r1.Inserisci("'")
                ' The subscript marks whether phi was reduced by the soil safety factor (d) or
                ' left characteristic (k), following the correction applied in CalcolaFiK0S1vNon.
                If fsic.UsaFsTerreno Then
                    r1.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    r1.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                r1.Inserisci(" (angolo di resistenza al taglio) = ")
                If (dc <> 1.0#) Then
                    r1.Inserisci(String.Format("{0:N3}×", dc))
                    r1.Inserisci(fi(0), UMisGrandezza.AngoloPiano, rel.UMSistema, opt.OpzioniNumero)
                    r1.Inserisci(" = ")
                    r1.Inserisci(dc * fi(0), UMisGrandezza.AngoloPiano, rel.UMSistema, opt.OpzioniNumero)
                Else
                    r1.Inserisci(fi(0), UMisGrandezza.AngoloPiano, rel.UMSistema, opt.OpzioniNumero)
                End If
                r1.Inserisci(". Il coefficiente di spinta K è assunto pari a ")
                If (kc <> 1.0#) Then
                    r1.Inserisci(String.Format("{0:N3}×", kc))
                End If
                r1.Inserisci("K")
                r1.Inserisci("0", RelStileTes.RelPosTesto.Pedice)
                r1.Inserisci(" (coeff. di spinta a riposo) = ")
                If (kc <> 1.0#) Then
                    r1.Inserisci(String.Format("{0:N3}×{1:N3} = {2:N3}. ", kc, k0(0), kc * k0(0)))
                Else
                    r1.Inserisci(String.Format("{0:N3}. ", k0(0)))
                End If
                r1.Inserisci("La tensione verticale efficace vale ")
                r1.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                r1.Inserisci("'")
                r1.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                r1.Inserisci(" = ")
                r1.Inserisci(s1v(0), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt)
                r1.Inserisci(". ")
                r1.Inserisci("L'attrito laterale calcolato vale ")
                r1.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt)
                r1.Inserisci(".")
            Else
                tab = New RelETabella(rel.Relazione)
                rg = New RelTabRiga(tab)
                cl = New RelTabCella(rg)
                cl.StileCrea()
                cl.Stile.SfoColore = Color.LightGray
                cl.Inserisci("j", RelStileTes.RelCarTipo.Greco)
                cl.Inserisci("' ")
                If fsic.UsaFsTerreno Then
                    cl.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
                Else
                    cl.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
                End If
                cl = New RelTabCella(rg)
                cl.StileCrea()
                cl.Stile.SfoColore = Color.LightGray
                cl.Inserisci("d", RelStileTes.RelCarTipo.Greco)
                cl.Inserisci(UMisGrandezza.AngoloPiano, rel.UMSistema, opt.OpzioniSimbolo)
                cl = New RelTabCella(rg)
                cl.StileCrea()
                cl.Stile.SfoColore = Color.LightGray
                cl.Inserisci("K")
                cl = New RelTabCella(rg)
                cl.StileCrea()
                cl.Stile.SfoColore = Color.LightGray
                cl.Inserisci("K")
                cl.Inserisci("0", RelStileTes.RelPosTesto.Pedice)
                cl = New RelTabCella(rg)
                cl.StileCrea()
                cl.Stile.SfoColore = Color.LightGray
                cl.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                cl.Inserisci("'")
                cl.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                cl.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniSimbolo)
                For icu = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    rg = New RelTabRiga(tab)
                    cl = New RelTabCella(rg)
                    cl.Inserisci(fi(icu), UMisGrandezza.AngoloPiano, rel.UMSistema, opt.OpzioniNumero)
                    cl = New RelTabCella(rg)
                    cl.Inserisci(dc * fi(icu), UMisGrandezza.AngoloPiano, rel.UMSistema, opt.OpzioniNumero)
                    cl = New RelTabCella(rg)
                    ' The K column shows the product kc × K0 actually used for compression, while
                    ' the next column shows K0 alone.
                    cl.Inserisci(String.Format("{0:N3}", kc * k0(icu)))
                    cl = New RelTabCella(rg)
                    cl.Inserisci(String.Format("{0:N3}", k0(icu)))
                    cl = New RelTabCella(rg)
                    cl.Inserisci(s1v(icu), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniNumero)
                Next
                r1 = New RelEParagrafo(rel.Relazione)
                r1.Inserisci("I valori di attrito laterale calcolati sono: ")
                For icu = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    If icu > 0 Then r1.Inserisci(", ")
                    r1.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(icu, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniNumero)
                Next
                r1.Inserisci(" ")
                r1.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniSimbolo)
                r1.Inserisci(".")
            End If
        End If


        ' The result is always True: any data checks that can fail were made in CalcolaFs before
        ' this method is called.
        Return True
    End Function

    ''' <summary>
    ''' Cohesive friction at test depth iqc: alpha × su for compression, and alpha × su ×
    ''' QsCoeffTraz for traction. Alpha is evaluated separately for the Qsc and Qst materials,
    ''' because each side may lie on a spiral or on the bare shaft. As in CalcolaFsNon, only the
    ''' compression values are reported.
    ''' </summary>
    Private Function CalcolaFsCoe(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, _
            ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, _
            ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim su() As Double
        Dim at, ac As Double
        Dim ga() As Double
        Dim gt() As Double
        Dim icu As Integer
        Dim z As Double

        ' z is read but not used afterwards in this method.
        z = dp.QcZ(iqc).Coordinata

        ReDim su(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        ReDim ga(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        ReDim gt(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1)
        For icu = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
            CalcolaSuAlfaCoe(dp, iqc, fsic, icu, su(icu), ga(icu), gt(icu))
            ' Example: su = 0.475 with DaSu on a spiral gives alpha 0.75, so the compression
            ' friction is 0.75 × 0.475 ≈ 0.356 in the units of su.
            ac = ga(icu) * su(icu)
            at = gt(icu) * su(icu) * fsic.QsCoeffTraz
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(icu, iqc) = ac
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(icu, iqc) = at
        Next

        If rel IsNot Nothing Then
            Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim r1 As RelEParagrafo
            Dim tab As RelETabella
            Dim rg As RelTabRiga
            Dim cl As RelTabCella

            opt.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative

            r1 = New RelEParagrafo(rel.Relazione)
            ' One parameter set gives a sentence with alpha, su and the friction. Several give a
            ' table of alpha and su per set, followed by the list of compression values.
            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
                r1.Inserisci("Il coefficiente di adesione ")
                r1.Inserisci("a", RelStileTes.RelCarTipo.Greco)
                r1.Inserisci(String.Format(" vale {0:N3}. ", ga(0)))
                r1.Inserisci("La resistenza al taglio non drenata vale ")
                r1.Inserisci("s")
                r1.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                ' The subscript shows whether su passed through the soil safety-factor correction
                ' in CalcolaSuAlfaCoe.
                If fsic.UsaFsTerreno Then
                    r1.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    r1.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                r1.Inserisci(" = ")
                r1.Inserisci(su(0), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt)
                r1.Inserisci(". ")
                r1.Inserisci("L'attrito laterale calcolato vale ")
                r1.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt)
                r1.Inserisci(".")
            Else
                tab = New RelETabella(rel.Relazione)
                rg = New RelTabRiga(tab)
                cl = New RelTabCella(rg)
                cl.StileCrea()
                cl.Stile.SfoColore = Color.LightGray
                cl.Inserisci("a", RelStileTes.RelCarTipo.Greco)
                cl = New RelTabCella(rg)
                cl.StileCrea()
                cl.Stile.SfoColore = Color.LightGray
                cl.Inserisci("s")
                cl.Inserisci("u", RelStileTes.RelPosTesto.Pedice)
                If fsic.UsaFsTerreno Then
                    cl.Inserisci(",d", RelStileTes.RelPosTesto.Pedice)
                Else
                    cl.Inserisci(",k", RelStileTes.RelPosTesto.Pedice)
                End If
                cl.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniSimbolo)
                For icu = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    rg = New RelTabRiga(tab)
                    cl = New RelTabCella(rg)
                    cl.Inserisci(String.Format("{0:N3}", ga(icu)))
                    cl = New RelTabCella(rg)
                    cl.Inserisci(su(icu), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniNumero)
                Next
                r1 = New RelEParagrafo(rel.Relazione)
                r1.Inserisci("I valori di attrito laterale calcolati sono: ")
                For icu = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    If icu > 0 Then r1.Inserisci(", ")
                    r1.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(icu, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniNumero)
                Next
                r1.Inserisci(" ")
                r1.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniSimbolo)
                r1.Inserisci(".")
            End If
        End If

        ' Always True; failures are caught by the checks in CalcolaFs.
        Return True
    End Function
    ''' <summary>
    ''' Returns an elevation, not a depth. Under Utente it is the ground elevation minus the ratio
    ''' times the average Qsc diameter; for example, 10 − 12 × 0.4 = 5.2. Under Nessuno it returns
    ''' dp.PaZ1, so the cap in CalcolaFiK0S1vNon is then measured against that elevation instead.
    ''' </summary>
    Private Shared Function CalcolaZc(ByVal mzc As MetodoZcSuD, ByVal zc0 As Double, ByVal dp As GeoDatiPalo) As Double
        If mzc = MetodoZcSuD.Utente Then
            Dim zpt As Double, dm As Double
            zpt = dp.PaTerZ0
            dm = dp.QcDiamPaloQscMed
            Return zpt - zc0 * dm
        Else
            Return dp.PaZ1
        End If
    End Function

    ''' <summary>
    ''' Returns phi, K0 and the effective vertical stress for one parameter set. Zeroing the outputs
    ''' first means a missing layer yields phi = 0. Below zc the stress is taken at zc, which keeps
    ''' friction constant with depth, while phi and OCR still come from the layer at the test depth.
    ''' </summary>
    Private Sub CalcolaFiK0S1vNon(ByVal dp As GeoDatiPalo, _
        ByVal iqc As Integer, _
        ByVal fsic As GeoPalo.OpzCalcolo, _
        ByVal zc As Double, _
        ByVal icu As Integer, _
        ByRef fi As Double, ByRef k0 As Double, ByRef s1v As Double)

        fi = 0.0# : k0 = 0.0# : s1v = 0.0#

        Dim str As GeoTerreno = Nothing, fll As GeoFluido
        Dim k0r As Double

        If dp.QcZ(iqc).Coordinata < zc Then
            fll = Nothing
            Dim sgltot As Double, sglefe As Double
            ' DatiQuota also returns a layer in str, but it is overwritten on the next line, so
            ' the soil properties always come from the test depth and not from zc.
            dp.DatiQuota(zc, sglefe, sgltot, str, fll)
            str = dp.QcStrato(iqc)
            ' DatiQuota returns the total stress and the pore pressure at zc (in sglefe and
            ' sgltot), so their difference is the effective stress. It is clamped at zero, so a
            ' negative difference yields no friction rather than a negative one.
            s1v = Math.Max(sglefe - sgltot, 0.0#)
        Else
            str = dp.QcStrato(iqc)
            ' Above zc, the effective stress already computed for this depth is used directly.
            s1v = dp.QcTensSigma1v(iqc)
        End If

        ' An OCR of 1 is the fallback when no layer is present, so K0 still gets a defined ratio.
        k0r = 1.0#
        If str IsNot Nothing Then
            fi = str.Fi(icu)
            If fsic.UsaFsTerreno Then
                ' The correction is applied to phi before K0 is computed, so both K0 and tan(delta
                ' × phi) reflect the design value.
                fi = fsic.FsTerreno.FiCorretto(fi)
            End If
            k0r = str.OCR
        End If
        ' K0 comes from the shared Jaky-based routine using phi in degrees, the OCR and a fixed
        ' third argument of 0.5.
        k0 = Geo.K0Jaky(fi, k0r, 0.5)
    End Sub
    ''' <summary>
    ''' Returns su for one parameter set and alpha for the compression and traction materials. With
    ''' no layer, su stays 0, so the friction is 0 whatever alpha is.
    ''' </summary>
    Private Sub CalcolaSuAlfaCoe(ByVal dp As GeoDatiPalo, _
        ByVal iqc As Integer, _
        ByVal fsic As GeoPalo.OpzCalcolo, _
        ByVal icu As Integer, _
        ByRef su As Double, ByRef alfac As Double, ByRef alfat As Double)
        su = 0.0# : alfac = 0.0# : alfat = 0.0#

        Dim str As GeoTerreno = dp.QcStrato(iqc)

        If str IsNot Nothing Then
            su = str.Su(icu)
            If fsic.UsaFsTerreno Then
                ' Alpha is computed after this correction, so under DaSu the interpolation uses
                ' the design su, not the characteristic one.
                su = fsic.FsTerreno.SuCorretto(su)
            End If
        End If

        '  Factor Adesione
        alfac = CalcolaAlfa(m_macca, m_macca1, m_maccs, m_maccs1, su, dp.QcMatAttritoQsc(iqc))
        alfat = CalcolaAlfa(m_macca, m_macca1, m_maccs, m_maccs1, su, dp.QcMatAttritoQst(iqc))
    End Sub


    ''' <summary>
    ''' Clears both friction arrays for this depth first, so every early exit (missing data,
    ''' liquefaction) leaves zeros rather than values from an earlier run. Then it resolves the soil
    ''' model, checks the data, and runs the cohesive or non-cohesive routine.
    ''' </summary>
    Protected Overrides Function CalcolaFs(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim icu As Integer
        Dim par As RelEParagrafo

        ' The reset runs only when the depth has a layer index; a negative index has no QsDati row
        ' to clear.
        If dp.QcStratoInd(iqc) >= 0 Then
            For icu = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(icu, iqc) = 0.0#
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(icu, iqc) = 0.0#
            Next
        End If

        Dim mcq As MetodoQs
        mcq = m_mqs
        ' Classification applies only under DaClassificazione. Fine-grained and highly organic
        ' loose soils become cohesive, and any other layer, including non-Terreno types, becomes
        ' non-cohesive. A forced MetQs skips the null-layer test here.
        If mcq = MetodoQs.DaClassificazione Then
            If iqc < 0 OrElse dp.QcStrato(iqc) Is Nothing Then
                GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "terreno non presente alla quota indicata", rel, eer)
                Return False
            ElseIf dp.QcStrato(iqc).Tipo = TipoTerreno.Terreno AndAlso (dp.QcStrato(iqc).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine OrElse _
                dp.QcStrato(iqc).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica) Then
                mcq = GeoPaloMetQsAvvitato.MetodoQs.TerrenoCoesivo
            Else
                mcq = GeoPaloMetQsAvvitato.MetodoQs.TerrenoNonCoesivo
            End If
        End If
        ' The mode passed to ControllaDatiPerQs, 1 for non-cohesive and 2 for cohesive, matches
        ' the one CalcolaQs passes to CalcolaQsConSommaFs1.
        If mcq = MetodoQs.TerrenoNonCoesivo Then
            If Not ControllaDatiPerQs(dp, ida, iqc, 1, rel, eer) Then Return False
        Else
            If Not ControllaDatiPerQs(dp, ida, iqc, 2, rel, eer) Then Return False
        End If

        'Liquefazione
        If Not dp.QcLiqOk(iqc) Then
            If rel IsNot Nothing Then
                par = New RelEParagrafo(rel.Relazione)
                par.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If

        If mcq = MetodoQs.TerrenoNonCoesivo Then
            Return CalcolaFsNon(dp, ida, iqc, fsic, rel, eer)
        Else
            Return CalcolaFsCoe(dp, ida, iqc, fsic, rel, eer)
        End If
    End Function
    ''' <summary>
    ''' The variant is chosen from the classification of layer ist alone, with the same fine/organic
    ''' test as CalcolaFs but ignoring MetQs. A missing layer leaves ida at −1 and returns False.
    ''' The three summation phases run in order, and each needs the ida from the first.
    ''' </summary>
    Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim ida As Integer
        ida = -1
        If dp.StTerreno(ist) IsNot Nothing Then
            If dp.StTerreno(ist).Tipo = TipoTerreno.Terreno AndAlso (dp.StTerreno(ist).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine OrElse _
                dp.StTerreno(ist).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica) Then
                ida = CalcolaQsConSommaFs1(dp, ist, MCalPaloQs.Avvitato, 2, fsic, orel, eer)
            Else
                ida = CalcolaQsConSommaFs1(dp, ist, MCalPaloQs.Avvitato, 1, fsic, orel, eer)
            End If
        End If
        If ida < 0 Then Return False

        If Not CalcolaQsConSommaFs2(dp, ist, ida, fsic, orel, eer) Then Return False

        Return CalcolaQsConSommaFs3(dp, ist, ida, fsic, orel, eer)
    End Function

    ''' <summary>
    ''' Writes the method name, then either an error reason or the suitability verdict, into the
    ''' report. When cdd is set it also requires su values for fine or organic soils, or phi values
    ''' for other soils. A missing value turns the verdict into NonIndicato after the verdict text
    ''' has already been written.
    ''' </summary>
    Public Overloads Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As MCalIndicazione
        GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)

        Dim i As MCalIndicazione
        Dim ct As GeoTerreno = dp.StTerreno(ist)
        If ct Is Nothing Then
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return MCalIndicazione.NonIndicato
        End If
        ' Non-loose layer types are rejected before the classification is read, so ClasseTerreno
        ' is consulted only for Terreno layers.
        If ct.Tipo <> TipoTerreno.Terreno Then
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return MCalIndicazione.NonIndicato
        End If
        ' The verdict comes from the shared overload using the pile's execution type. The data
        ' checks below can only downgrade it.
        i = Indicato(dp.Palo.Tipo, ct.ClasseTerreno)
        GeoPalo.AggiungiTestoRelIdoneita(i, rl)
        If cdd Then
            If ct.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine _
                OrElse ct.ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica Then
                If ct.SuNumero <= 0 Then
                    GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di resistenza al taglio non drenata.", rl)
                    Return MCalIndicazione.NonIndicato
                End If
            Else
                If ct.FiNumero <= 0 Then
                    GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di angolo di resistenza al taglio.", rl)
                    Return MCalIndicazione.NonIndicato
                End If
            End If
        End If

        Return i
    End Function

    ''' <summary>
    ''' Resets every setting for the scale level liv. All coefficients go back to Suggerito, so the
    ''' shaft k and alpha values derived from liv, and the other assigned values, take effect only
    ''' if a method is later switched to Assegnato.
    ''' </summary>
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
        m_mqs = MetodoQs.DaClassificazione
        m_mknca = MetodoKappaNonCoe.Suggerito
        m_mknca1 = Util.CalcolaLivello(0.5, 1.0#, liv)
        m_mkncs = MetodoKappaNonCoe.Suggerito
        m_mkncs1 = 1.0#
        m_mdnca = MetodoDeltaNonCoe.Suggerito
        m_mdnca1 = 0.7
        m_mdncs = MetodoDeltaNonCoe.Suggerito
        m_mdncs1 = 1.0#
        m_macca = MetodoAlfaCoe.Suggerito
        m_macca1 = Util.CalcolaLivello(0.5, 1.0#, liv)
        m_maccs = MetodoAlfaCoe.Suggerito
        m_maccs1 = 1.0#
        ' The critical depth is disabled for fine-grained and highly organic loose layers,
        ' matching the cohesive model that does not use it. It is enabled otherwise, including
        ' when the layer is missing.
        If dp.StTerreno(ist) IsNot Nothing Then
            If dp.StTerreno(ist).Tipo = TipoTerreno.Terreno AndAlso (dp.StTerreno(ist).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAGranaFine OrElse _
                dp.StTerreno(ist).ClasseTerreno.Categoria = GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica) Then
                m_mzc = MetodoZcSuD.Nessuno
            Else
                m_mzc = MetodoZcSuD.Utente
            End If
        Else
            m_mzc = MetodoZcSuD.Utente
        End If
        ' The ratio is always derived from liv with the bounds 8 and 16, even when the critical
        ' depth is disabled, so that Controlla's positivity check passes.
        m_zc0 = Util.CalcolaLivello(8.0#, 16.0#, liv)
    End Sub
    ''' <summary>
    ''' Restituisce il nome del metodo.
    ''' </summary>
    ''' <param name="ns">Se vero, restituisce il testo senza specificarlo essere un nome, altrimenti lo marca come un nome</param>
    ''' <returns>Nome del metodo</returns>
    Public Overloads Overrides Function Nome(ByVal ns As Boolean) As String
        ' True gives the bare name for use inside messages. False wraps it as a sentence in
        ' quotes.
        If ns Then
            Return Nome()
        Else
            Return String.Format("Metodo ""{0}"".", Me.Nome())
        End If
    End Function
    ''' <summary>
    ''' Restituisce una descrizione dettagliata del metodo.
    ''' </summary>
    ''' <param name="ino">Se vero antepone il nome al testo</param>
    ''' <returns>Testo</returns>
    Public Overloads Overrides Function Descrizione(ByVal ino As Boolean) As String
        ' Builds on the shared Descrizione(), so the two texts cannot diverge.
        If ino Then
            Return "Metodo " & Nome() & ". " & Descrizione()
        Else
            Return Descrizione()
        End If
    End Function
    ''' <summary>
    ''' Controlla la validita' dei dati memorizzati.
    ''' </summary>
    ''' <param name="aee">Gestore degli errori</param>
    ''' <returns>Numero di errori trovati</returns>
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
        Dim nerr As Integer

        ' The count is taken as a difference, so errors already held by aee are not attributed to
        ' this method.
        nerr = aee.NumeroErrori
        ' Only negative coefficients are rejected; zero is accepted and cancels the corresponding
        ' friction. The checks run whether or not the method is Assegnato.
        If m_mknca1 < 0.0# Then _
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "valore del coefficiente per k non valido", Nothing, aee)
        If m_mkncs1 < 0.0# Then _
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "valore del coefficiente per k non valido", Nothing, aee)
        If m_mdnca1 < 0.0# Then _
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "valore del coefficiente per delta non valido", Nothing, aee)
        If m_mdncs1 < 0.0# Then _
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "valore del coefficiente per delta non valido", Nothing, aee)
        If m_macca1 < 0.0# Then _
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "valore del coefficiente alfa non valido", Nothing, aee)
        If m_maccs1 < 0.0# Then _
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "valore del coefficiente alfa non valido", Nothing, aee)
        ' The ratio must be strictly positive in every mode, including Nessuno, where it is not
        ' used.
        If m_zc0 <= 0.0# Then _
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "rapporto profondità critica/diametro nullo", Nothing, aee)

        Return aee.NumeroErrori - nerr
    End Function

    ''' <summary>
    ''' Returns a full copy through the copy constructor, which also copies the base state.
    ''' </summary>
    Public Overrides Function Clone() As GeoPaloMetQs
        Return New GeoPaloMetQsAvvitato(Me)
    End Function
    ''' <summary>
    ''' Confronto per uguaglianza.
    ''' </summary>
    ''' <param name="obj">Oggetto da confrontare</param>
    ''' <returns>Se vero gli oggetti sono uguali</returns>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' The base comparison comes first, so differences in inherited state decide before the
        ' fields here are checked.
        If Not MyBase.Equals(obj) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoPaloMetQsAvvitato Then Return False
        Dim m As GeoPaloMetQsAvvitato = CType(obj, GeoPaloMetQsAvvitato)
        ' Every field is compared, doubles by exact equality, so 0.667 and 0.6670000001 count as
        ' different. A field added to the class must also be added here.
        If m_mqs <> m.m_mqs Then Return False
        If m_mknca <> m.m_mknca Then Return False
        If m_mknca1 <> m.m_mknca1 Then Return False
        If m_mkncs <> m.m_mkncs Then Return False
        If m_mkncs1 <> m.m_mkncs1 Then Return False
        If m_mdnca <> m.m_mdnca Then Return False
        If m_mdnca1 <> m.m_mdnca1 Then Return False
        If m_mdncs <> m.m_mdncs Then Return False
        If m_mdncs1 <> m.m_mdncs1 Then Return False
        If m_macca <> m.m_macca Then Return False
        If m_macca1 <> m.m_macca1 Then Return False
        If m_maccs <> m.m_maccs Then Return False
        If m_maccs1 <> m.m_maccs1 Then Return False
        If m_mzc <> m.m_mzc Then Return False
        If m_zc0 <> m.m_zc0 Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Confronto per uguaglianza.
    ''' </summary>
    ''' <param name="a">Primo argomento</param>
    ''' <param name="b">Secondo argomento</param>
    ''' <returns>Se vero sono uguali</returns>
    Public Shared Operator =(ByVal a As GeoPaloMetQsAvvitato, ByVal b As GeoPaloMetQsAvvitato) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, so Nothing = Nothing is True
        ' and Nothing <> Nothing is False.
        If a Is Nothing Then Return b Is Nothing
        ' Delegates to Equals, which applies the base comparison and the exact field checks.
        Return a.Equals(b)
    End Operator
    ''' <summary>
    ''' Confronto per diversita'.
    ''' </summary>
    ''' <param name="a">Primo argomento</param>
    ''' <param name="b">Secondo argomento</param>
    ''' <returns>Se vero sono diversi</returns>
    Public Shared Operator <>(ByVal a As GeoPaloMetQsAvvitato, ByVal b As GeoPaloMetQsAvvitato) As Boolean
        ' Defined through =, so Nothing handling and field comparison stay consistent between the
        ' two operators.
        Return Not (a = b)
    End Operator
    ''' <summary>
    ''' Conversione in xml.
    ''' </summary>
    ''' <param name="wrt">Stream xml</param>
    ''' <param name="ns_uri">Namespace</param>
    Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
        ' The attributes come first and the base content is written inside the same element
        ' afterwards. ConvertiDaXml expects exactly this layout.
        wrt.WriteStartElement("GeoPaloMetQsAvvitato", ns_uri)
        ' versione must be the first attribute: ConvertiDaXml reads it with MoveToFirstAttribute
        ' and throws if it is not there or is not 1.0.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' The enums are written as numbers and read back with ToInt32, so reordering an enum's
        ' members would change the meaning of saved files.
        wrt.WriteAttributeString("mqs", ns_uri, XmlConvert.ToString(m_mqs))
        wrt.WriteAttributeString("mknca", ns_uri, XmlConvert.ToString(m_mknca))
        wrt.WriteAttributeString("mknca1", ns_uri, XmlConvert.ToString(m_mknca1))
        wrt.WriteAttributeString("mkncs", ns_uri, XmlConvert.ToString(m_mkncs))
        wrt.WriteAttributeString("mkncs1", ns_uri, XmlConvert.ToString(m_mkncs1))
        wrt.WriteAttributeString("mdnca", ns_uri, XmlConvert.ToString(m_mdnca))
        wrt.WriteAttributeString("mdnca1", ns_uri, XmlConvert.ToString(m_mdnca1))
        wrt.WriteAttributeString("mdncs", ns_uri, XmlConvert.ToString(m_mdncs))
        wrt.WriteAttributeString("mdncs1", ns_uri, XmlConvert.ToString(m_mdncs1))
        wrt.WriteAttributeString("macca", ns_uri, XmlConvert.ToString(m_macca))
        wrt.WriteAttributeString("macca1", ns_uri, XmlConvert.ToString(m_macca1))
        wrt.WriteAttributeString("maccs", ns_uri, XmlConvert.ToString(m_maccs))
        wrt.WriteAttributeString("maccs1", ns_uri, XmlConvert.ToString(m_maccs1))
        wrt.WriteAttributeString("mzc", ns_uri, XmlConvert.ToString(m_mzc))
        wrt.WriteAttributeString("zc0", ns_uri, XmlConvert.ToString(m_zc0))
        MyBase.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Conversione da xml.
    ''' </summary>
    ''' <param name="rdr">Stream xml</param>
    ''' <param name="ns_uri">Namespace</param>
    Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
        ' The reader must be positioned on this element; any other node or name throws before
        ' anything is changed.
        If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQsAvvitato") Then Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsAvvitato", rdr.LocalName)
        If (Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione") Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsAvvitato", "versione")
        If (rdr.Value <> "1.0") Then Throw New ErrXmlConvVersioneException("GeoPaloMetQsAvvitato", rdr.Value)
        ' Unknown attributes are ignored, and a missing attribute leaves the current field value
        ' in place rather than a default.
        While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case "mqs" : m_mqs = XmlConvert.ToInt32(rdr.Value)
                Case "mknca" : m_mknca = XmlConvert.ToInt32(rdr.Value)
                Case "mknca1" : m_mknca1 = XmlConvert.ToDouble(rdr.Value)
                Case "mkncs" : m_mkncs = XmlConvert.ToInt32(rdr.Value)
                Case "mkncs1" : m_mkncs1 = XmlConvert.ToDouble(rdr.Value)
                Case "mdnca" : m_mdnca = XmlConvert.ToInt32(rdr.Value)
                Case "mdnca1" : m_mdnca1 = XmlConvert.ToDouble(rdr.Value)
                Case "mdncs" : m_mdncs = XmlConvert.ToInt32(rdr.Value)
                Case "mdncs1" : m_mdncs1 = XmlConvert.ToDouble(rdr.Value)
                Case "macca" : m_macca = XmlConvert.ToInt32(rdr.Value)
                Case "macca1" : m_macca1 = XmlConvert.ToDouble(rdr.Value)
                Case "maccs" : m_maccs = XmlConvert.ToInt32(rdr.Value)
                Case "maccs1" : m_maccs1 = XmlConvert.ToDouble(rdr.Value)
                Case "mzc" : m_mzc = XmlConvert.ToInt32(rdr.Value)
                Case "zc0" : m_zc0 = XmlConvert.ToDouble(rdr.Value)
            End Select
        End While

        Dim dp As Integer
        ' The depth is taken from the element itself, so the loop below stops once the reader
        ' leaves its children. An element with no child nodes returns immediately without calling
        ' the base.
        rdr.MoveToElement() : dp = rdr.Depth
        rdr.Read() : If (rdr.Depth <= dp) Then Return
        While (rdr.Depth > dp)
            ' Non-element nodes such as whitespace are skipped. The first child element goes to
            ' the base class, and XmlEsciDaElemento then moves past the rest of this element.
            If (rdr.NodeType <> Xml.XmlNodeType.Element) Then rdr.Read() : Continue While
            MyBase.ConvertiDaXml(rdr, ns_uri)
            XmlConv.XmlEsciDaElemento(rdr, dp)
            Exit While
        End While
    End Sub
    ''' <summary>
    ''' Restituisce il nome dell'elemento xml corrispondente alla classe.
    ''' </summary>
    ''' <param name="ns_prefix">Prefisso namespace</param>
    ''' <returns>Nome</returns>
    Public Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix gives the bare element name; otherwise the name is qualified as
        ' prefix:GeoPaloMetQsAvvitato, matching the name written by ConvertiInXml.
        If (String.IsNullOrEmpty(ns_prefix)) Then Return "GeoPaloMetQsAvvitato"
        Return ns_prefix & ":GeoPaloMetQsAvvitato"
    End Function
End Class
