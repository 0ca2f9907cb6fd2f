' Computes the shaft (lateral) friction of a pile in cohesionless soil as K times the effective
' vertical stress times tan(delta). Below a critical depth, proportional to the mean shaft
' diameter, the stress stops growing. K and delta are either fixed values or are derived from the
' layer's rest coefficient and friction angle, using ratios chosen by execution mode and friction
' material. CalcolaFs fills the compression and tension friction for one level and writes the
' report text for it. CalcolaQs runs the three summation stages of the base class in order. The
' remaining members check, copy, compare and serialize the same set of fields, so any new field
' must be handled in every one of them.
Imports System.Math
Imports System.Drawing
Imports System.Xml

''' <summary>
''' Sealed serializable subclass whose whole state is value-typed. It holds two mode enums, a fixed
''' K and a fixed delta, twelve K/K0 ratios, twelve delta/fi ratios and the critical-depth ratio
''' m_dp.
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoPaloMetQsGenerale
    Inherits GeoPaloMetQs

    '
    ' Tipo di metodo usato per determinare K;
    '
    <Serializable()> _
    Public Enum TipoK
        ''' <summary>
        ''' Coefficiente K assegnato.
        ''' </summary>
        Assegnato

        ''' <summary>
        ''' Coefficiente K ricavato da quello delle terre a riposo.
        ''' </summary>
        DaCoefK0
    End Enum

    '
    ' Tipo di metodo usato per determinare delta;
    '
    <Serializable()> _
    Public Enum TipoDelta
        ''' <summary>
        ''' Coefficiente delta assegnato.
        ''' </summary>
        Assegnato

        ''' <summary>
        ''' Coefficiente delta ricavato da quello dell'attrito interno.
        ''' </summary>
        DaCoefFi
    End Enum

    '
    ' Nome del metodo;
    '
    Public Overloads Shared Function Nome() As String
        ' Shared bare name. Nome(ns) reuses it, and through Nome(True) it heads every report title
        ' and error message of this method.
        Return "Generale"
    End Function

    '
    ' Descrive in breve il  metodo
    '
    Public Overloads Shared Function Descrizione() As String
        ' Short text returned alone by Descrizione(False) and appended after the method name by
        ' Descrizione(True).
        Return "La portata per attrito laterale viene espressa in funzione dell'angolo di attrito palo - terreno e del coefficiente di spinta K, considerando il valore della profondita' critica. Questo metodo e' applicabile a terreni non coesivi, sia per pali infissi che per pali trivellati."
    End Function

    '
    ' Aggiunge una descrizione estesa in relazione;
    '
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
        ' The extended description is built piece by piece on a paragraph bound to rl, so that
        ' Greek letters, the prime and subscripts can each carry their own style. RelFormula then
        ' appends the formula as a separate paragraph.
        Dim ppar As New RelEParagrafo(rl)

        ppar.Inserisci("L'attrito laterale è valutato in termini di tensioni efficaci, in funzione di " & _
                       "un coefficiente di spinta orizzontale K, dell'angolo di attrito palo-terreno ")
        ' A Latin letter written with the Greek character style, so it shows as the pile-soil
        ' friction angle symbol that also appears in the formula.
        ppar.Inserisci("d", RelStileTes.RelCarTipo.Greco)
        ppar.Inserisci(" e della tensione verticale efficace ")
        ' Symbol, prime and subscript are three separate insertions because each needs a different
        ' style; together they form the effective vertical stress symbol.
        ppar.Inserisci("s", RelStileTes.RelCarTipo.Greco)
        ppar.Inserisci("'")
        ppar.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
        ppar.Inserisci(". Viene inoltre valutata la profondità critica z")
        ' Subscript c on z, matching the zc used for the critical level in CalcolaFs.
        ppar.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
        ppar.Inserisci(" oltre cui l'attrito rimane costante, secondo il diametro del palo.")
        ppar.Inserisci(" Questo metodo e' applicabile a terreni non coesivi, sia per pali infissi che per pali trivellati.")

        '
        ' formule 
        '
        RelFormula(rl)
    End Sub

    ' Inserisce la formula che viene usata per il calcolo;
    Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)
        ' The formula paragraph is built unattached and is only added to rl at the end, so it
        ' follows the descriptive paragraph written by Descrizione.
        Dim ppar As New RelEParagrafo

        ' A fresh RelTesto is created for every fragment, because a style set through StileCrea
        ' and Stile belongs to that single fragment.
        Dim rtes As New RelTesto
        rtes.Stringa = "f"
        ppar.Inserisci(rtes)

        rtes = New RelTesto
        rtes.Stringa = "s,lim"
        ' StileCrea is called before Stile is touched, as everywhere in this file. Plain fragments
        ' such as " = K " skip it and keep the default style.
        rtes.StileCrea()
        rtes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        ppar.Inserisci(rtes)

        rtes = New RelTesto
        rtes.Stringa = " = K "
        ppar.Inserisci(rtes)

        rtes = New RelTesto
        rtes.Stringa = "s"
        rtes.StileCrea()
        rtes.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        ppar.Inserisci(rtes)

        rtes = New RelTesto
        rtes.Stringa = "'"
        ppar.Inserisci(rtes)

        rtes = New RelTesto
        rtes.Stringa = "v0"
        rtes.StileCrea()
        rtes.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
        ppar.Inserisci(rtes)

        rtes = New RelTesto
        rtes.Stringa = " tan"
        ppar.Inserisci(rtes)

        rtes = New RelTesto
        rtes.Stringa = "d"
        rtes.StileCrea()
        rtes.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
        ppar.Inserisci(rtes)

        ' Only here does the finished formula, f with subscript s,lim = K σ'v0 tan δ, join the
        ' report.
        rl.Aggiungi(ppar)
    End Sub

    '
    ' Indica se il  metodo è applicabile secondo
    ' i criteri invalsi o le normative.
    ' Se con tipo di elica si restituisce indicato.
    '
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
        ' Only the soil category and execution mode matter. A coarse-grained soil with any of the
        ' five listed modes is Indicato; any other mode or category falls through to NonIndicato.
        Select Case ct.Categoria
            Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
                Select Case ms
                    Case Geo.ModEsecPalo.Infisso

                        Return Geo.MCalIndicazione.Indicato

                    Case Geo.ModEsecPalo.Trivellato

                        Return Geo.MCalIndicazione.Indicato

                    Case Geo.ModEsecPalo.Avvitato

                        Return Geo.MCalIndicazione.Indicato

                    Case Geo.ModEsecPalo.ElicaContinua

                        Return Geo.MCalIndicazione.Indicato

                    Case Geo.ModEsecPalo.Micropalo

                        Return Geo.MCalIndicazione.Indicato

                End Select
        End Select

        ' Reached by every category other than coarse-grained soil, and by any execution mode not
        ' listed above.
        Return Geo.MCalIndicazione.NonIndicato
    End Function

    '
    ' Indica se il  metodo è applicabile secondo
    ' i criteri invalsi o le normative.
    ' Resituisce sempre non indicato
    '
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione

        ' Rock classes are never suitable for this method, whatever the execution mode.
        Return Geo.MCalIndicazione.NonIndicato

    End Function

    '
    ' Dato il valore dell'angolo d'attrito interno ed un coefficiente
    ' di spinta, ricava il valore corrispondente di beta.
    '
    Public Shared Function CalcolaBeta(ByVal d As Double, ByVal k As Double) As Double
        ' The angle is converted from degrees to radians before the tangent. For example, d = 20
        ' and k = 0.4 give tan(0.349) × 0.4 ≈ 0.364 × 0.4 ≈ 0.146. CalcolaFs uses the result as
        ' beta for both the compression and the tension face.
        Return Tan(d * PI / 180) * k
    End Function

    '
    ' Costruttore senza parametri
    '
    Public Sub New()
        ' Defaults are a fixed K of 0.4, a fixed delta of 20 degrees and a critical depth of 10
        ' pile diameters. Both modes start as Assegnato.
        Me.New(0.4, 20, 10)
    End Sub

    '
    ' Costruttore standard
    '
    Public Sub New(ByVal k As Double, ByVal d As Double, ByVal dp As Double)
        ' The base constructor runs first. The ratio defaults below are the same ones Imposta and
        ' ConvertiDaXml write, so a change to one set should be repeated in the other two to keep
        ' them in step.
        MyBase.New()

        m_mk = TipoK.Assegnato
        m_k = k
        m_k1_pi = 1.0
        m_k1_pt = 0.5
        m_k1cp_pi = 1.5
        m_k1cp_pt = 0.5
        m_k1co_pi = 2.0
        m_k1co_pt = 0.5
        m_k1a_pi = 0.7
        m_k1a_pt = 0.5
        m_k1l_pi = 0.7
        m_k1l_pt = 0.5
        m_k1sa_pi = 1
        m_k1sa_pt = 0.5

        ' Delta/fi defaults: 1.0 for most cases, 0.75 for driven precast concrete and 0.667 for
        ' driven steel and wood.
        m_md = TipoDelta.Assegnato
        m_d = d
        m_d1_pi = 1.0
        m_d1_pt = 1.0
        m_d1cp_pi = 0.75
        m_d1cp_pt = 1.0
        m_d1co_pi = 1.0
        m_d1co_pt = 1.0
        m_d1a_pi = 0.667
        m_d1a_pt = 1.0
        m_d1l_pi = 0.667
        m_d1l_pt = 1.0
        m_d1sa_pi = 1
        m_d1sa_pt = 1

        ' Ratio between the critical depth and the pile diameter, used by CalcolaFs to place zc.
        m_dp = dp
    End Sub

    '
    ' Costruttore di copia
    '
    Public Sub New(ByVal m As GeoPaloMetQsGenerale)
        ' Copies every field one by one after the base copy. A field left out here would make
        ' Clone return an object that differs from the original and fails Equals.
        MyBase.New(m)
        m_mk = m.m_mk
        m_k = m.m_k
        m_k1_pi = m.m_k1_pi
        m_k1_pt = m.m_k1_pt
        m_k1cp_pi = m.m_k1cp_pi
        m_k1cp_pt = m.m_k1cp_pt
        m_k1co_pi = m.m_k1co_pi
        m_k1co_pt = m.m_k1co_pt
        m_k1a_pi = m.m_k1a_pi
        m_k1a_pt = m.m_k1a_pt
        m_k1l_pi = m.m_k1l_pi
        m_k1l_pt = m.m_k1l_pt
        m_k1sa_pi = m.m_k1sa_pi
        m_k1sa_pt = m.m_k1sa_pt

        m_md = m.m_md
        m_d = m.m_d
        m_d1_pi = m.m_d1_pi
        m_d1_pt = m.m_d1_pt
        m_d1cp_pi = m.m_d1cp_pi
        m_d1cp_pt = m.m_d1cp_pt
        m_d1co_pi = m.m_d1co_pi
        m_d1co_pt = m.m_d1co_pt
        m_d1a_pi = m.m_d1a_pi
        m_d1a_pt = m.m_d1a_pt
        m_d1l_pi = m.m_d1l_pi
        m_d1l_pt = m.m_d1l_pt
        m_d1sa_pi = m.m_d1sa_pi
        m_d1sa_pt = m.m_d1sa_pt

        ' Last field copied; the set of fields must match those compared in Equals and written in
        ' ConvertiInXml.
        m_dp = m.m_dp
    End Sub

#Region " Proprieta' "

    ''' <summary>
    ''' Metodo usato per determinare K.
    ''' </summary>
    Public Property MetCoefficienteSpinta() As TipoK
        Get
            Return m_mk
        End Get
        Set(ByVal value As TipoK)
            m_mk = value
        End Set
    End Property
    ''' <summary>
    ''' Chooses how CalcolaDeltaKS1v obtains K. Assegnato uses m_k for both faces; DaCoefK0
    ''' multiplies the rest coefficient by a ratio picked by CoefK1DaPalo.
    ''' </summary>
    Private m_mk As TipoK

    ''' <summary>
    ''' Coefficiente K.
    ''' </summary>
    Public Property CoefficienteSpinta() As Double
        Get
            Return m_k
        End Get
        Set(ByVal value As Double)
            m_k = value
        End Set
    End Property
    ''' <summary>
    ''' Read only when m_mk is Assegnato, and Controlla then requires it to be positive. Imposta
    ''' clears it when it switches to DaCoefK0.
    ''' </summary>
    Private m_k As Double

    ''' <summary>
    ''' Rapporto K / K0 assunto nel caso di palo infisso, 
    ''' terreno colpito dal palo stesso.
    ''' </summary>
    Public Property CoefficienteSpintaSuK0Inf() As Double
        Get
            Return m_k1_pi
        End Get
        Set(ByVal value As Double)
            m_k1_pi = value
        End Set
    End Property
    ''' <summary>
    ''' Fallback K/K0 ratio for Infisso and Avvitato piles whose friction material matches none of
    ''' the specific cases in CoefK1DaPalo, which in that branch includes ClsMaltaIGU and
    ''' ClsMaltaIRS.
    ''' </summary>
    Private m_k1_pi As Double

    ''' <summary>
    ''' Rapporto K / K0 assunto nel caso di palo trivellato, 
    ''' terreno altrimenti colpito dal palo stesso.
    ''' </summary>
    Public Property CoefficienteSpintaSuK0Tri() As Double
        Get
            Return m_k1_pt
        End Get
        Set(ByVal value As Double)
            m_k1_pt = value
        End Set
    End Property
    ''' <summary>
    ''' Fallback K/K0 ratio for every execution mode other than Infisso and Avvitato when the
    ''' material matches no specific case.
    ''' </summary>
    Private m_k1_pt As Double


    ''' <summary>
    ''' Rapporto K / K0 assunto nel caso di palo infisso 
    ''' di cls prefabbricato, terreno colpito dal palo stesso.
    ''' </summary>
    Public Property CoefficienteSpintaSuK0ClsPreInf() As Double
        Get
            Return m_k1cp_pi
        End Get
        Set(ByVal value As Double)
            m_k1cp_pi = value
        End Set
    End Property
    ''' <summary>
    ''' The _pi fields serve Infisso and Avvitato piles. The _pt fields serve every other mode,
    ''' including Trivellato, ElicaContinua and Micropalo.
    ''' </summary>
    Private m_k1cp_pi As Double


    ''' <summary>
    ''' Rapporto K / K0 assunto nel caso di palo trivellato 
    ''' di cls prefabbricato, terreno altrimenti 
    ''' colpito dal palo stesso.
    ''' </summary>
    Public Property CoefficienteSpintaSuK0ClsPreTri() As Double
        Get
            Return m_k1cp_pt
        End Get
        Set(ByVal value As Double)
            m_k1cp_pt = value
        End Set
    End Property
    Private m_k1cp_pt As Double


    ''' <summary>
    ''' Rapporto K / K0 assunto nel caso di palo infisso 
    ''' di cls in opera, terreno colpito dal palo stesso.
    ''' </summary>
    Public Property CoefficienteSpintaSuK0ClsOpInf() As Double
        Get
            Return m_k1co_pi
        End Get
        Set(ByVal value As Double)
            m_k1co_pi = value
        End Set
    End Property
    Private m_k1co_pi As Double


    ''' <summary>
    ''' Rapporto K / K0 assunto nel caso di palo trivellato 
    ''' di cls in opera, terreno altrimenti colpito dal palo stesso.
    ''' </summary>
    Public Property CoefficienteSpintaSuK0ClsOpTri() As Double
        Get
            Return m_k1co_pt
        End Get
        Set(ByVal value As Double)
            m_k1co_pt = value
        End Set
    End Property
    ''' <summary>
    ''' Besides cast-in-place concrete, this ratio also covers ClsMaltaIGU and ClsMaltaIRS on piles
    ''' that are neither driven nor screwed.
    ''' </summary>
    Private m_k1co_pt As Double


    ''' <summary>
    ''' Rapporto K / K0 assunto nel caso di palo infisso 
    ''' di acciaio, terreno colpito dal palo stesso.
    ''' </summary>
    Public Property CoefficienteSpintaSuK0AccInf() As Double
        Get
            Return m_k1a_pi
        End Get
        Set(ByVal value As Double)
            m_k1a_pi = value
        End Set
    End Property
    Private m_k1a_pi As Double


    ''' <summary>
    ''' Rapporto K / K0 assunto nel caso di palo trivellato 
    ''' in acciaio, terreno altrimenti colpito dal palo stesso.
    ''' </summary>
    Public Property CoefficienteSpintaSuK0AccTri() As Double
        Get
            Return m_k1a_pt
        End Get
        Set(ByVal value As Double)
            m_k1a_pt = value
        End Set
    End Property
    Private m_k1a_pt As Double


    ''' <summary>
    ''' Rapporto K / K0 assunto nel caso di palo infisso 
    ''' in legno, terreno colpito dal palo stesso.
    ''' </summary>
    Public Property CoefficienteSpintaSuK0LegInf() As Double
        Get
            Return m_k1l_pi
        End Get
        Set(ByVal value As Double)
            m_k1l_pi = value
        End Set
    End Property
    Private m_k1l_pi As Double


    ''' <summary>
    ''' Rapporto K / K0 assunto nel caso di palo 
    ''' trivellato in legno, terreno altrimenti colpito dal palo stesso.
    ''' </summary>
    Public Property CoefficienteSpintaSuK0LegTri() As Double
        Get
            Return m_k1l_pt
        End Get
        Set(ByVal value As Double)
            m_k1l_pt = value
        End Set
    End Property
    Private m_k1l_pt As Double

    ''' <summary>
    ''' Rapporto K / K0 assunto nel caso di palo infisso 
    ''' in acciao a spira, terreno colpito dal palo stesso.
    ''' </summary>
    Public Property CoefficienteSpintaSuK0SpiAccInf() As Double
        Get
            Return m_k1sa_pi
        End Get
        Set(ByVal value As Double)
            m_k1sa_pi = value
        End Set
    End Property
    ''' <summary>
    ''' Ratio for the SpiraViteAcciaio material on driven or screwed piles; the default is 1, so K
    ''' equals K0.
    ''' </summary>
    Private m_k1sa_pi As Double

    ''' <summary>
    ''' Rapporto K / K0 assunto nel caso di palo trivellato 
    ''' in acciao a spira, terreno altrimenti colpito dal palo stesso.
    ''' </summary>
    Public Property CoefficienteSpintaSuK0SpiAccTri() As Double
        Get
            Return m_k1sa_pt
        End Get
        Set(ByVal value As Double)
            m_k1sa_pt = value
        End Set
    End Property
    Private m_k1sa_pt As Double

    ''' <summary>
    ''' Metodo di calcolo dell'angolo di attrito palo terreno.
    ''' </summary>
    Public Property MetAttritoPaloTerreno() As TipoDelta
        Get
            Return m_md
        End Get
        Set(ByVal value As TipoDelta)
            m_md = value
        End Set
    End Property
    ''' <summary>
    ''' Chooses how delta is obtained. Assegnato uses m_d for both faces; DaCoefFi multiplies the
    ''' soil's fi by a ratio picked by CoefD1DaPalo.
    ''' </summary>
    Private m_md As TipoDelta

    ''' <summary>
    ''' Angolo d'attrito palo terreno (delta).
    ''' </summary>
    Public Property AttritoPaloTerreno() As Double
        Get
            Return m_d
        End Get
        Set(ByVal value As Double)
            m_d = value
        End Set
    End Property
    ''' <summary>
    ''' In degrees. Read only when m_md is Assegnato, and Controlla then requires 0 &lt; m_d &lt;
    ''' 90.
    ''' </summary>
    Private m_d As Double

    ''' <summary>
    ''' Rapporto delta / fi dell'angolo d'attrito palo terreno 
    ''' assunto per pali infissi.
    ''' </summary>
    Public Property AttritoPaloTerrenoDaFiInf() As Double
        Get
            Return m_d1_pi
        End Get
        Set(ByVal value As Double)
            m_d1_pi = value
        End Set
    End Property
    ''' <summary>
    ''' The delta/fi ratios mirror the K/K0 ones: the same split on execution mode and the same
    ''' material cases, handled in CoefD1DaPalo.
    ''' </summary>
    Private m_d1_pi As Double

    ''' <summary>
    ''' Rapporto delta / fi dell'angolo d'attrito palo terreno 
    ''' assunto per pali trivellati.
    ''' </summary>
    Public Property AttritoPaloTerrenoDaFiTri() As Double
        Get
            Return m_d1_pt
        End Get
        Set(ByVal value As Double)
            m_d1_pt = value
        End Set
    End Property
    Private m_d1_pt As Double


    ''' <summary>
    ''' Rapporto delta / fi dell'angolo d'attrito palo terreno 
    ''' assunto per pali infissi in cls prefabbricati.
    ''' </summary>
    Public Property AttritoPaloTerrenoDaFiClsPreInf() As Double
        Get
            Return m_d1cp_pi
        End Get
        Set(ByVal value As Double)
            m_d1cp_pi = value
        End Set
    End Property
    Private m_d1cp_pi As Double


    ''' <summary>
    ''' Rapporto delta / fi dell'angolo d'attrito palo terreno 
    ''' assunto per pali trivellati in cls prefabbricati.
    ''' </summary>
    Public Property AttritoPaloTerrenoDaFiClsPreTri() As Double
        Get
            Return m_d1cp_pt
        End Get
        Set(ByVal value As Double)
            m_d1cp_pt = value
        End Set
    End Property
    Private m_d1cp_pt As Double


    ''' <summary>
    ''' Rapporto delta / fi dell'angolo d'attrito palo terreno 
    ''' assunto per pali infissi in cls in opera.
    ''' </summary>
    Public Property AttritoPaloTerrenoDaFiClsOpInf() As Double
        Get
            Return m_d1co_pi
        End Get
        Set(ByVal value As Double)
            m_d1co_pi = value
        End Set
    End Property
    Private m_d1co_pi As Double


    ''' <summary>
    ''' Rapporto delta / fi dell'angolo d'attrito palo terreno 
    ''' assunto per pali trivellati in cls in opera.
    ''' </summary>
    Public Property AttritoPaloTerrenoDaFiClsOpTri() As Double
        Get
            Return m_d1co_pt
        End Get
        Set(ByVal value As Double)
            m_d1co_pt = value
        End Set
    End Property
    ''' <summary>
    ''' Also covers ClsMaltaIGU and ClsMaltaIRS on piles that are neither driven nor screwed.
    ''' </summary>
    Private m_d1co_pt As Double


    ''' <summary>
    ''' Rapporto delta / fi dell'angolo d'attrito palo terreno 
    ''' assunto per pali infissi in acciaio.
    ''' </summary>
    Public Property AttritoPaloTerrenoDaFiAccInf() As Double
        Get
            Return m_d1a_pi
        End Get
        Set(ByVal value As Double)
            m_d1a_pi = value
        End Set
    End Property
    Private m_d1a_pi As Double


    ''' <summary>
    ''' Rapporto delta / fi dell'angolo d'attrito palo terreno 
    ''' assunto per pali trivellati in acciaio.
    ''' </summary>
    Public Property AttritoPaloTerrenoDaFiAccTri() As Double
        Get
            Return m_d1a_pt
        End Get
        Set(ByVal value As Double)
            m_d1a_pt = value
        End Set
    End Property
    Private m_d1a_pt As Double


    ''' <summary>
    ''' Rapporto delta / fi dell'angolo d'attrito palo terreno 
    ''' assunto per pali infissi in legno.
    ''' </summary>
    Public Property AttritoPaloTerrenoDaFiLegInf() As Double
        Get
            Return m_d1l_pi
        End Get
        Set(ByVal value As Double)
            m_d1l_pi = value
        End Set
    End Property
    Private m_d1l_pi As Double


    ''' <summary>
    ''' Rapporto delta / fi dell'angolo d'attrito palo terreno 
    ''' assunto per pali trivellati in legno.
    ''' </summary>
    Public Property AttritoPaloTerrenoDaFiLegTri() As Double
        Get
            Return m_d1l_pt
        End Get
        Set(ByVal value As Double)
            m_d1l_pt = value
        End Set
    End Property
    Private m_d1l_pt As Double

    ''' <summary>
    ''' Rapporto delta / fi dell'angolo d'attrito palo terreno 
    ''' assunto per pali infissi in spira vite acciaio.
    ''' </summary>
    Public Property AttritoPaloTerrenoDaFiSpiAccInf() As Double
        Get
            Return m_d1sa_pi
        End Get
        Set(ByVal value As Double)
            m_d1sa_pi = value
        End Set
    End Property
    ''' <summary>
    ''' Delta/fi ratio for SpiraViteAcciaio on driven or screwed piles; with the default 1, delta
    ''' equals fi.
    ''' </summary>
    Private m_d1sa_pi As Double

    ''' <summary>
    ''' Rapporto delta / fi dell'angolo d'attrito palo terreno 
    ''' assunto per pali trivellati in spira vite acciaio.
    ''' </summary>
    Public Property AttritoPaloTerrenoDaFiSpiAccTri() As Double
        Get
            Return m_d1sa_pt
        End Get
        Set(ByVal value As Double)
            m_d1sa_pt = value
        End Set
    End Property
    Private m_d1sa_pt As Double

    '
    ' Rapporto tra la profondita' limite sotto la quale
    ' non aumenta il valore di fs ed il diametro nominale 
    ' del palo.
    '
    Public Property RapportoZcDiametro() As Double
        Get
            Return m_dp
        End Get
        Set(ByVal value As Double)
            m_dp = value
        End Set
    End Property
    ''' <summary>
    ''' CalcolaFs places zc at PaTerZ0 − m_dp × mean shaft diameter. Controlla requires a positive
    ''' value, and Imposta derives it from the confidence level.
    ''' </summary>
    Private m_dp As Double

#End Region

#Region " Calcolo portata Qs "

    '
    ' Calcola i valori dell'angolo d'attrito palo terreno(delta),
    ' del coefficiente K e della pressione efficace s1v, 
    ' che risulta dall'aver considerato la quota critica.
    ' Il terreno traente e compresso possono essere diversi. 
    '
    Private Sub CalcolaDeltaKS1v(ByVal dp As GeoDatiPalo, _
                                 ByVal iqc As Integer, _
                                 ByVal fsic As GeoPalo.OpzCalcolo, _
                                 ByVal zc As Double, _
                                 ByVal tpa As Geo.ModEsecPalo, _
                                 ByVal tmatc As Geo.TipoMatAttrito, _
                                 ByVal tmatt As Geo.TipoMatAttrito, _
                                 ByVal icu As Integer, _
                                 ByRef deltac As Double, _
                                 ByRef deltat As Double, _
                                 ByRef khc As Double, _
                                 ByRef kht As Double, _
                                 ByRef s1v As Double)

        ' The outputs are written once per alternative icu; both faces share the same s1v, while
        ' delta and K are computed separately for the compression and tension materials.
        Dim fi As Double, ocr As Double
        Dim xc As Double, yc As Double
        Dim melp As GeoFluido = Nothing
        Dim stc As GeoTerreno

        ' Everything is zeroed first, so a call with no layer still returns defined values.
        deltac = 0
        deltat = 0
        khc = 0
        kht = 0
        s1v = 0

        stc = Nothing
        ' z decreases with depth here, so a level whose coordinate is below zc is deeper than the
        ' critical depth. For example, PaTerZ0 = 0, m_dp = 10 and a diameter of 0.6 give zc = −6.
        ' A level at −8 takes its stress at −6, while a level at −4 uses its own stress.
        If dp.QcZ(iqc).Coordinata < zc Then

            ' DatiQuota is queried at zc, but the layer obtained this way is replaced on the next
            ' line by the layer of the calculation level. Soil properties therefore always come
            ' from the level's own layer, and only the stress is capped.
            dp.DatiQuota(zc, yc, xc, stc, melp)
            stc = dp.QcStrato(iqc)
            ' The stress at zc is taken as yc − xc, clamped at zero so that a negative difference
            ' can never give negative friction.
            s1v = Math.Max(yc - xc, 0.0)

        Else

            stc = dp.QcStrato(iqc)
            ' At or above the critical depth, the stress precomputed for the level is used
            ' unchanged.
            s1v = dp.QcTensSigma1v(iqc)

        End If

        ' With no layer, fi stays 0 and OCR stays 1. A derived delta then becomes 0, so beta and
        ' the friction are zero for that alternative.
        fi = 0.0
        ocr = 1.0
        If stc IsNot Nothing Then
            ' The index icu selects one of the alternatives for which the layer stores fi;
            ' CalcolaFs fills one output slot for each.
            fi = stc.Fi(icu)
            ' The optional correction through the soil safety factor in the calculation options is
            ' applied before fi feeds both delta and K0.
            If (fsic.UsaFsTerreno) Then fi = fsic.FsTerreno.FiCorretto(fi)
            ocr = stc.OCR
        End If

        ' 
        ' Calcola l'angolo d'attrito palo-terreno
        '
        If (m_md = TipoDelta.Assegnato) Then
            ' A fixed delta applies to the compression and tension materials alike, whatever the
            ' pile type.
            deltac = m_d
            deltat = m_d
        Else
            ' A derived delta is the ratio for the execution mode and material times fi. For
            ' example, a driven precast-concrete pile with fi = 32 uses 0.75 and gets delta = 24
            ' degrees. The two faces may use different materials, hence the two lookups.
            deltac = CoefD1DaPalo(tpa, tmatc) * fi
            deltat = CoefD1DaPalo(tpa, tmatt) * fi
        End If

        ' 
        ' Calcola il coefficiente K.
        '
        If m_mk = TipoK.Assegnato Then
            khc = m_k
            kht = m_k
        Else
            ' The rest coefficient comes from fi and OCR through Geo.K0Jaky and is then scaled per
            ' material. With the defaults, a driven precast pile gets 1.5 × K0 and a bored precast
            ' pile 0.5 × K0.
            Dim k0 As Double = Geo.K0Jaky(fi, ocr, 0.5)
            khc = CoefK1DaPalo(tpa, tmatc) * k0
            kht = CoefK1DaPalo(tpa, tmatt) * k0
        End If

    End Sub

    '
    ' Restituisce il fattore k1;
    '
    Private Function CoefK1DaPalo(ByVal tpa As Geo.ModEsecPalo, ByVal tmat As Geo.TipoMatAttrito) As Double
        ' Infisso and Avvitato share the _pi ratios, and every other mode uses _pt. ClsMaltaIGU
        ' and ClsMaltaIRS have their own case only in the second branch; in this branch they reach
        ' Case Else.
        If tpa = Geo.ModEsecPalo.Infisso OrElse tpa = Geo.ModEsecPalo.Avvitato Then
            Select Case tmat
                Case Geo.TipoMatAttrito.ClsPrefabbricato
                    Return m_k1cp_pi
                Case Geo.TipoMatAttrito.ClsInOpera
                    Return m_k1co_pi
                Case Geo.TipoMatAttrito.Acciaio
                    Return m_k1a_pi
                Case Geo.TipoMatAttrito.Legno
                    Return m_k1l_pi
                Case Geo.TipoMatAttrito.SpiraViteAcciaio
                    Return m_k1sa_pi
                Case Else
                    ' Generic driven or screwed ratio for any material not listed above.
                    Return m_k1_pi
            End Select
        Else
            Select Case tmat
                Case Geo.TipoMatAttrito.ClsPrefabbricato
                    Return m_k1cp_pt
                Case Geo.TipoMatAttrito.ClsInOpera, Geo.TipoMatAttrito.ClsMaltaIGU, Geo.TipoMatAttrito.ClsMaltaIRS
                    Return m_k1co_pt
                Case Geo.TipoMatAttrito.Acciaio
                    Return m_k1a_pt
                Case Geo.TipoMatAttrito.Legno
                    Return m_k1l_pt
                Case Geo.TipoMatAttrito.SpiraViteAcciaio
                    Return m_k1sa_pt
                Case Else
                    ' Generic ratio for every other execution mode and any material not listed
                    ' above.
                    Return m_k1_pt
            End Select
        End If
    End Function

    '
    ' Restituisce il fattore d1;
    '
    Private Function CoefD1DaPalo(ByVal tpa As Geo.ModEsecPalo, ByVal tmat As Geo.TipoMatAttrito) As Double
        ' Same selection rule as CoefK1DaPalo, applied to the delta/fi ratios; the two functions
        ' must keep the same case lists so that K and delta refer to the same material.
        If tpa = Geo.ModEsecPalo.Infisso OrElse tpa = Geo.ModEsecPalo.Avvitato Then
            Select Case tmat
                Case Geo.TipoMatAttrito.ClsPrefabbricato
                    Return m_d1cp_pi
                Case Geo.TipoMatAttrito.ClsInOpera
                    Return m_d1co_pi
                Case Geo.TipoMatAttrito.Acciaio
                    Return m_d1a_pi
                Case Geo.TipoMatAttrito.Legno
                    Return m_d1l_pi
                Case Geo.TipoMatAttrito.SpiraViteAcciaio
                    Return m_d1sa_pi
                Case Else
                    Return m_d1_pi
            End Select
        Else
            Select Case tmat
                Case Geo.TipoMatAttrito.ClsPrefabbricato
                    Return m_d1cp_pt
                Case Geo.TipoMatAttrito.ClsInOpera, Geo.TipoMatAttrito.ClsMaltaIGU, Geo.TipoMatAttrito.ClsMaltaIRS
                    Return m_d1co_pt
                Case Geo.TipoMatAttrito.Acciaio
                    Return m_d1a_pt
                Case Geo.TipoMatAttrito.Legno
                    Return m_d1l_pt
                Case Geo.TipoMatAttrito.SpiraViteAcciaio
                    Return m_d1sa_pt
                Case Else
                    Return m_d1_pt
            End Select
        End If
    End Function

    '
    ' Calcola il valore di Fs per lo strato statico 
    ' indicato (ida) alla quota di calcolo (iqc), 
    ' considerando la profondita' critica; i valori 
    ' sono assegnati alle grezze del palo.
    '
    Protected Overrides Function CalcolaFs(ByVal dp As GeoDatiPalo, _
                                           ByVal ida As Integer, _
                                           ByVal iqc As Integer, _
                                           ByVal fsic As GeoPalo.OpzCalcolo, _
                                           ByVal rel As GeoPalo.OpzRelazione, _
                                           ByVal eer As IErrAscoltatoreEsteso) As Boolean

        '
        ' resetta le grezze
        '
        If dp.QcStratoInd(iqc) >= 0 Then

            ' Both faces are zeroed first, so every early return below, including the liquefaction
            ' case, leaves zero friction instead of values from an earlier run. A negative layer
            ' index skips the reset.
            Dim icu As Integer
            For icu = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(icu, iqc) = 0
                dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(icu, iqc) = 0
            Next

        End If

        '
        ' verifica i dati necessari
        '
        If (m_mk = TipoK.Assegnato AndAlso m_md = TipoDelta.Assegnato) Then
            ' The flag is 0 when both K and delta are fixed and 1 when either one is derived from
            ' soil data. A failed check returns False, with friction already zeroed.
            If Not ControllaDatiPerQs(dp, ida, iqc, 0, rel, eer) Then Return False
        Else
            If Not ControllaDatiPerQs(dp, ida, iqc, 1, rel, eer) Then Return False
        End If

        '
        ' se il terreno e' liquefatto, la portata
        ' laterale e' nulla.
        '
        If Not dp.QcLiqOk(iqc) Then
            ' On liquefied soil the friction keeps the zeros written above and True is returned,
            ' so the summation goes on. The note is added only when a report is requested.
            If rel IsNot Nothing Then
                Dim ppar As New RelEParagrafo(rel.Relazione)
                ppar.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If

        '
        ' calcola il valore della quota critica
        '
        Dim qz As Double = dp.QcZ(iqc).Coordinata
        ' The critical level lies m_dp mean shaft diameters below PaTerZ0. For example, PaTerZ0 =
        ' −1, m_dp = 10 and a diameter of 0.5 give zc = −6.
        Dim zc As Double = dp.PaTerZ0 - m_dp * dp.QcDiamPaloQscMed

        '    
        ' Calcola la pressione sigmav' alla profondita' critica,
        ' il valore della'angolo d'attrito palo-terreno e del coeff. K 
        ' lungo il palo.
        '
        Dim mtc As Geo.TipoMatAttrito = dp.QcMatAttritoQsc(iqc)
        ' The compression and tension faces may have different friction materials; each feeds its
        ' own K and delta lookup.
        Dim mtt As Geo.TipoMatAttrito = dp.QcMatAttritoQst(iqc)
        ' The execution mode decides between the _pi and _pt ratio sets in both lookups.
        Dim tpa As Geo.ModEsecPalo = dp.Palo.Tipo


        ' One slot per alternative of the layer. The other arrays take the same length, so index i
        ' means the same alternative throughout, in the loops below and in the report.
        Dim deltac(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) As Double
        Dim deltat(deltac.Length - 1) As Double
        Dim khc(deltac.Length - 1) As Double
        Dim kht(deltac.Length - 1) As Double
        Dim s1v(deltac.Length - 1) As Double
        Dim betac(deltac.Length - 1) As Double
        Dim betat(deltac.Length - 1) As Double

        Dim i As Integer
        For i = 0 To deltac.Length - 1
            ' Fills delta, K and s1v for alternative i. s1v is shared by both faces; only delta
            ' and K can differ between them.
            CalcolaDeltaKS1v(dp, iqc, fsic, zc, tpa, mtc, mtt, i, _
                             deltac(i), deltat(i), khc(i), kht(i), s1v(i))
            ' Beta is K tan(delta), computed separately for each face from its own delta and K.
            betac(i) = CalcolaBeta(deltac(i), khc(i))
            betat(i) = CalcolaBeta(deltat(i), kht(i))
        Next

        '
        ' Calcola la portata 
        ' dopo aver determinato il fs.
        ' La portata e' espressa in kPa.
        '
        For i = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
            ' Compression friction is s1v × beta, and tension friction is additionally multiplied
            ' by QsCoeffTraz. For example, s1v = 100, betac = betat = 0.146 and QsCoeffTraz = 0.7
            ' give qsc = 14.6 and qst ≈ 10.2.
            Dim qsc As Double = s1v(i) * betac(i)
            Dim qst As Double = s1v(i) * betat(i) * fsic.QsCoeffTraz
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc) = qsc
            dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(i, iqc) = qst
        Next

        '
        ' relazione
        '
        If rel IsNot Nothing Then

            ' Only the compression values reach the report; tension values are stored but not
            ' written.
            Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim ppar As New RelEParagrafo(rel.Relazione)
            ' The paragraph is bound to the report when it is created, and the pieces are appended
            ' in order.
            ppar.Inserisci("La quota critica z")
            ppar.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
            ppar.Inserisci(" vale ")
            ppar.Inserisci(zc, UMisConvenzioni.Tipologia.Lunghezze, rel.UMConvenzioni, opt)

            ppar.Inserisci(". La quota di interesse (")
            ppar.Inserisci(qz, UMisConvenzioni.Tipologia.Lunghezze, rel.UMConvenzioni, opt)
            ' Same comparison as in CalcolaDeltaKS1v, so the text states whether zc replaced the
            ' level's own stress.
            If qz < zc Then
                ppar.Inserisci(") è al di sotto della profondità critica, perciò nei calcoli si usa z")
                ppar.Inserisci("c", RelStileTes.RelPosTesto.Pedice)
                ppar.Inserisci(".")
            Else
                ppar.Inserisci(") è al di sopra della profondità critica.")
            End If


            ' A single alternative is reported inline; several go into a table, one row each,
            ' followed by a paragraph listing the results.
            If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then

                ppar.Inserisci(" La tensione verticale efficace vale ")
                ppar.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                ppar.Inserisci("'")
                ppar.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                ppar.Inserisci(" = ")
                ppar.Inserisci(s1v(0), UMisConvenzioni.Tipologia.Tensioni, _
                               rel.UMConvenzioni, opt)
                ppar.Inserisci(". ")
                ppar.Inserisci("Il coefficiente ")
                ppar.Inserisci("b", RelStileTes.RelCarTipo.Greco)
                ppar.Inserisci(" = K tan(")
                ppar.Inserisci("d", RelStileTes.RelCarTipo.Greco)
                ' Beta is printed here with three decimals; in the table, K and beta use two.
                ppar.Inserisci(String.Format(") vale {0:N3}. ", betac(0)))
                ppar.Inserisci("L'attrito laterale calcolato è ")
                ppar.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), _
                               UMisConvenzioni.Tipologia.Tensioni, _
                               rel.UMConvenzioni, opt)
                ppar.Inserisci(".")

            Else

                ' The header row has a grey background: the stress symbol with its unit, delta
                ' with its angle unit, K, and beta.
                Dim tab As New RelETabella(rel.Relazione)
                Dim rg As New RelTabRiga(tab)
                Dim cl As New RelTabCella(rg)
                cl.StileCrea()
                cl.Stile.SfoColore = Color.LightGray
                cl.Inserisci("s", RelStileTes.RelCarTipo.Greco)
                cl.Inserisci("'")
                cl.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
                cl.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniSimbolo)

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
                cl.Inserisci("b", RelStileTes.RelCarTipo.Greco)

                ' One row per alternative, in the same index order as the calculation loop, so the
                ' rows line up with the values listed afterwards.
                For i = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    rg = New RelTabRiga(tab)
                    cl = New RelTabCella(rg)
                    cl.Inserisci(s1v(i), UMisConvenzioni.Tipologia.Tensioni, _
                                 rel.UMConvenzioni, opt.OpzioniNumero)
                    cl = New RelTabCella(rg)
                    cl.Inserisci(deltac(i), UMisGrandezza.AngoloPiano, _
                                 rel.UMSistema, opt.OpzioniNumero)

                    cl = New RelTabCella(rg)
                    ' K and beta are dimensionless, so they are formatted as plain numbers with no
                    ' unit conversion.
                    cl.Inserisci(String.Format("{0:N2}", khc(i)))

                    cl = New RelTabCella(rg)
                    cl.Inserisci(String.Format("{0:N2}", betac(i)))
                Next

                ' Lists the compression friction values separated by commas, with the stress unit
                ' symbol written once at the end.
                ppar = New RelEParagrafo(rel.Relazione)
                ppar.Inserisci("I valori di attrito laterale calcolati sono: ")
                For i = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
                    If i > 0 Then ppar.Inserisci(", ")
                    ppar.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc), _
                                   UMisConvenzioni.Tipologia.Tensioni, _
                                   rel.UMConvenzioni, opt.OpzioniNumero)
                Next
                ppar.Inserisci(" ")
                ppar.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opt.OpzioniSimbolo)
                ppar.Inserisci(".")

            End If

        End If

        '
        ' ok
        '
        Return True

    End Function

    '
    ' Calcola la capacita portante laterale Qs
    ' del palo.
    '
    Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, _
                          ByVal ist As Integer, _
                          ByVal fsic As GeoPalo.OpzCalcolo, _
                          ByVal orel As GeoPalo.OpzRelazione, _
                          ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' Starts at −1; a negative index from the first stage aborts with False before the later
        ' stages run.
        Dim idu As Integer = -1

        '
        ' Rilassa il palo e, calcola e memorizza le resistenze in 
        ' punta e laterali e il fattore di sicurezza ridotto via 
        ' via nel decorso temporale.
        '
        If (m_mk = TipoK.Assegnato AndAlso m_md = TipoDelta.Assegnato) Then
            ' The flag is 0 when both K and delta are fixed and 1 otherwise, the same rule
            ' CalcolaFs uses for its data check. The returned index feeds the second and third
            ' stages, which must run in this order.
            idu = CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.Generale, 0, fsic, orel, eer)
        Else
            idu = CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.Generale, 1, fsic, orel, eer)
        End If
        If idu < 0 Then Return False

        '
        ' Sommatoria pesata del fattore di sicurezza e calcolo della 
        ' portata caratteristica.
        '
        If Not CalcolaQsConSommaFs2(dp, ist, idu, fsic, orel, eer) Then Return False

        '
        ' calcola portata e fattori ridotti.
        '
        If Not CalcolaQsConSommaFs3(dp, ist, idu, fsic, orel, eer) Then Return False

        '
        ' ok
        '
        Return True

    End Function

    '
    ' Controllo indicazioni
    '
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, _
                                       ByVal ist As Integer, _
                                       ByVal cdd As Boolean, _
                                       ByVal rl As IRelInsElementi) As Geo.MCalIndicazione
        '
        ' scrive titolo
        '
        GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

        '
        ' ottiene il terreno dello statico indicato
        '
        Dim t As GeoTerreno = dp.StTerreno(ist)
        ' A missing soil is reported with layers numbered from 1, so ist = 0 prints layer 1. The
        ' method title has already been written, so even a rejected layer gets a headed entry.
        If t Is Nothing Then
            GeoPalo.AggiungiTestoRelErrore("Terreno non definito per lo strato " & _
                                           (ist + 1).ToString & ".", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        '
        ' verifica che lo statico sia di tipo terreno
        '
        If t.Tipo <> Geo.TipoTerreno.Terreno Then
            ' Rock and any other non-Terreno layer are rejected here, before the class-based
            ' check.
            GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        '
        ' scrive gli altri messaggi e restituisce il valore
        '
        Dim ici As Geo.MCalIndicazione
        ' Delegates to the shared overload for soil classes; the rock overload is not reached from
        ' this path.
        ici = Indicato(dp.Palo.Tipo, t.ClasseTerreno)
        GeoPalo.AggiungiTestoRelIdoneita(ici, rl)
        Return ici
    End Function

    '
    ' Imposta i vari parametri in base al livello 
    ' di confidenza voluto.
    '
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, _
                                 ByVal ist As Integer, _
                                 ByVal liv As Util.Scala5Valori)
        ' Switches both K and delta to derived modes and clears the fixed values, which are then
        ' ignored. The ratios get the constructor defaults, and only m_dp depends on liv, through
        ' Util.CalcolaLivello with 8.0, 16.0 and liv.
        m_mk = TipoK.DaCoefK0
        m_k = 0.0
        m_k1_pi = 1.0
        m_k1_pt = 0.5
        m_k1cp_pi = 1.5
        m_k1cp_pt = 0.5
        m_k1co_pi = 2.0
        m_k1co_pt = 0.5
        m_k1a_pi = 0.7
        m_k1a_pt = 0.5
        m_k1l_pi = 0.7
        m_k1l_pt = 0.5
        m_k1sa_pi = 1
        m_k1sa_pt = 0.5

        m_md = TipoDelta.DaCoefFi
        m_d = 0
        m_d1_pi = 1.0
        m_d1_pt = 1.0
        m_d1cp_pi = 0.75
        m_d1cp_pt = 1.0
        m_d1co_pi = 1.0
        m_d1co_pt = 1.0
        m_d1a_pi = 0.667
        m_d1a_pt = 1.0
        m_d1l_pi = 0.667
        m_d1l_pt = 1.0
        m_d1sa_pi = 1
        m_d1sa_pt = 1

        '
        ' dp : rapporto tra le quote z0 e zc secondo americani.
        '
        m_dp = Util.CalcolaLivello(8.0, 16.0, liv)
    End Sub

    '
    ' Nome del metodo;
    '
    Public Overrides Function Nome(ByVal ns As Boolean) As String
        ' With ns True this returns the bare name used in titles and error messages; otherwise it
        ' returns Metodo "Generale". with quotes and a final period.
        If ns Then Return Nome()
        Return String.Format("Metodo ""{0}"".", Nome())
    End Function

    '
    ' Descrive in breve il  metodo
    '
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        ' With ino True the short description is preceded by "Metodo Generale. ".
        If ino Then Return "Metodo " & Nome() & ". " & Descrizione()
        Return Descrizione()
    End Function

    '
    ' Controlla se le caratteristiche del metodo sono state
    ' definite con valori ragionevoli. Restituisce 0 se
    ' non ci sono problemi, un numero maggiore di zero se
    ' si e' verificato qualche errore.
    '
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
        ' Errors are counted as the growth of aee.NumeroErrori during this call, so errors already
        ' on the listener are not included. For example, 5 before and 7 after returns 2.
        Dim ierr As Integer = aee.NumeroErrori

        '
        ' methattritoterreno delta
        '
        If Not (m_md = TipoDelta.Assegnato OrElse _
                m_md = TipoDelta.DaCoefFi) Then
            ' Catches enum values outside the two members, such as an integer read in
            ' ConvertiDaXml and cast without checks.
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "metodo di calcolo di delta non valido", Nothing, aee)
        End If

        ' A fixed delta must lie strictly between 0 and 90 degrees: 0 would give zero friction,
        ' and the tangent in CalcolaBeta grows without bound near 90. Nothing is checked in
        ' DaCoefFi mode, where m_d is not read.
        If m_md = TipoDelta.Assegnato AndAlso (m_d <= 0 OrElse m_d >= 90) Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "angolo d'attrito palo-terreno non valido", Nothing, aee)
        End If

        ' Ratios only need to be non-negative; zero is accepted and gives zero delta, and so zero
        ' friction, for that material.
        If m_d1_pi < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto delta/fi altro materiale, palo infisso non valido", Nothing, aee)
        End If

        If m_d1_pt < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto delta/fi altro materiale, palo trivellato non valido", Nothing, aee)
        End If


        If m_d1cp_pi < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto delta/fi per cls prefabbricato, palo infisso non valido", Nothing, aee)
        End If

        If m_d1cp_pt < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto delta/fi per cls prefabbricato, palo trivellato non valido", Nothing, aee)
        End If

        If m_d1co_pi < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto delta/fi per cls in opera, palo infisso non valido", Nothing, aee)
        End If

        If m_d1co_pt < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto delta/fi per cls in opera, palo trivellato non valido", Nothing, aee)
        End If

        If m_d1a_pi < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto delta/fi per acciaio, palo infisso non valido", Nothing, aee)
        End If

        If m_d1a_pt < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto delta/fi per acciaio, palo trivellato non valido", Nothing, aee)
        End If

        If m_d1l_pi < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto delta/fi per legno, palo infisso non valido", Nothing, aee)
        End If

        If m_d1l_pt < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto delta/fi per legno, palo trivellato non valido", Nothing, aee)
        End If

        If m_d1sa_pi < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto delta/fi spira vite acciaio, palo infisso non valido", Nothing, aee)
        End If

        If m_d1sa_pt < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto delta/fi spira vite acciaio, palo trivellato non valido", Nothing, aee)
        End If

        '
        ' k
        '
        If Not (m_mk = TipoK.Assegnato OrElse _
                m_mk = TipoK.DaCoefK0) Then
            ' Same enum range check as for delta, applied to the K mode.
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "metodo di calcolo di K non valido", Nothing, aee)
        End If

        ' A fixed K must be positive. A derived K is not checked here because it depends on the
        ' soil.
        If m_mk = TipoK.Assegnato AndAlso m_k <= 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "coefficiente di spinta nullo", Nothing, aee)
        End If

        ' The K/K0 ratios, like the delta/fi ratios, only need to be non-negative.
        If m_k1_pi < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto k/k0 altro materiale, palo infisso non valido", Nothing, aee)
        End If

        If m_k1_pt < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto k/k0 altro materiale, palo trivellato non valido", Nothing, aee)
        End If


        If m_k1cp_pi < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto k/k0 per cls prefabbricato, palo infisso non valido", Nothing, aee)
        End If

        If m_k1cp_pt < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto k/k0 per cls prefabbricato, palo trivellato non valido", Nothing, aee)
        End If

        If m_k1co_pi < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto k/k0 per cls in opera, palo infisso non valido", Nothing, aee)
        End If

        If m_k1co_pt < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto k/k0 per cls in opera, palo trivellato non valido", Nothing, aee)
        End If

        If m_k1a_pi < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto k/k0 per acciaio, palo infisso non valido", Nothing, aee)
        End If

        If m_k1a_pt < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto k/k0 per acciaio, palo trivellato non valido", Nothing, aee)
        End If

        If m_k1l_pi < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto k/k0 per legno, palo infisso non valido", Nothing, aee)
        End If

        If m_k1l_pt < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto k/k0 per legno, palo trivellato non valido", Nothing, aee)
        End If

        If m_k1sa_pi < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto k/k0 spira vite acciaio, palo infisso non valido", Nothing, aee)
        End If

        If m_k1sa_pt < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto k/k0 spira vite acciaio, palo trivellato non valido", Nothing, aee)
        End If

        ' m_dp must be positive; with m_dp = 0, zc would coincide with PaTerZ0.
        If m_dp <= 0 Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), _
                                        "rapporto profondità critica/diametro nullo", Nothing, aee)
        End If

        '
        ' numero errori
        '
        Return aee.NumeroErrori - ierr
    End Function

    '
    ' Clona l'oggetto corrente
    '
    Public Overrides Function Clone() As GeoPaloMetQs
        ' A deep value copy through the copy constructor, since every field is a value type.
        Return New GeoPaloMetQsGenerale(Me)
    End Function

    '
    ' Uguaglianza
    '
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' Base fields are compared first. Doubles are compared exactly, so values that differ only
        ' by rounding count as unequal.
        If (Not MyBase.Equals(obj)) Then Return False
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoPaloMetQsGenerale Then Return False
        Dim m As GeoPaloMetQsGenerale = CType(obj, GeoPaloMetQsGenerale)
        ' Mode enums come before their values, but all fields are compared, including fixed values
        ' that the current mode ignores.
        If Not (m_mk = m.m_mk) Then Return False
        If Not (m_k = m.m_k) Then Return False


        If Not (m_k1_pi = m.m_k1_pi) Then Return False
        If Not (m_k1_pt = m.m_k1_pt) Then Return False
        If Not (m_k1cp_pi = m.m_k1cp_pi) Then Return False
        If Not (m_k1cp_pt = m.m_k1cp_pt) Then Return False
        If Not (m_k1co_pi = m.m_k1co_pi) Then Return False
        If Not (m_k1co_pt = m.m_k1co_pt) Then Return False
        If Not (m_k1a_pi = m.m_k1a_pi) Then Return False
        If Not (m_k1a_pt = m.m_k1a_pt) Then Return False
        If Not (m_k1l_pi = m.m_k1l_pi) Then Return False
        If Not (m_k1l_pt = m.m_k1l_pt) Then Return False
        If Not (m_k1sa_pi = m.m_k1sa_pi) Then Return False
        If Not (m_k1sa_pt = m.m_k1sa_pt) Then Return False

        If Not (m_md = m.m_md) Then Return False
        If Not (m_d = m.m_d) Then Return False

        If Not (m_d1_pi = m.m_d1_pi) Then Return False
        If Not (m_d1_pt = m.m_d1_pt) Then Return False
        If Not (m_d1cp_pi = m.m_d1cp_pi) Then Return False
        If Not (m_d1cp_pt = m.m_d1cp_pt) Then Return False
        If Not (m_d1co_pi = m.m_d1co_pi) Then Return False
        If Not (m_d1co_pt = m.m_d1co_pt) Then Return False
        If Not (m_d1a_pi = m.m_d1a_pi) Then Return False
        If Not (m_d1a_pt = m.m_d1a_pt) Then Return False
        If Not (m_d1l_pi = m.m_d1l_pi) Then Return False
        If Not (m_d1l_pt = m.m_d1l_pt) Then Return False

        If Not (m_d1sa_pi = m.m_d1sa_pi) Then Return False
        If Not (m_d1sa_pt = m.m_d1sa_pt) Then Return False


        If Not (m_dp = m.m_dp) Then Return False


        Return True
    End Function

    '
    ' Uguaglianza
    '
    Public Overloads Shared Operator =(ByVal a As GeoPaloMetQsGenerale, ByVal b As GeoPaloMetQsGenerale) As Boolean
        ' Two Nothing operands are equal, and a Nothing left operand with a non-Nothing right one
        ' is unequal; otherwise Equals decides.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)
    End Operator

    '
    ' Disuguaglianza
    '
    Public Overloads Shared Operator <>(ByVal a As GeoPaloMetQsGenerale, ByVal b As GeoPaloMetQsGenerale) As Boolean
        Return Not (a = b)
    End Operator

#End Region

#Region " Supporto per XML "

    '
    ' Converte in XML
    '
    Public Overrides Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)
        ' The element name must match the one checked in ConvertiDaXml and the one returned by
        ' NomeElementoXml.
        wrt.WriteStartElement("GeoPaloMetQsGenerale", ns_uri)
        ' versione is written first because ConvertiDaXml requires it as the first attribute and
        ' rejects any value other than 1.0.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        ' Enums are written as integers; ConvertiDaXml casts them back without a range check, and
        ' Controlla reports modes out of range.
        wrt.WriteAttributeString("mk", ns_uri, XmlConvert.ToString(CInt(Me.m_mk)))
        ' XmlConvert writes numbers in a culture-independent form, so a file reads back the same
        ' under any locale.
        wrt.WriteAttributeString("k", ns_uri, XmlConvert.ToString(Me.m_k))
        wrt.WriteAttributeString("k1_pi", ns_uri, XmlConvert.ToString(Me.m_k1_pi))
        wrt.WriteAttributeString("k1_pt", ns_uri, XmlConvert.ToString(Me.m_k1_pt))
        wrt.WriteAttributeString("k1cp_pi", ns_uri, XmlConvert.ToString(Me.m_k1cp_pi))
        wrt.WriteAttributeString("k1cp_pt", ns_uri, XmlConvert.ToString(Me.m_k1cp_pt))
        wrt.WriteAttributeString("k1co_pi", ns_uri, XmlConvert.ToString(Me.m_k1co_pi))
        wrt.WriteAttributeString("k1co_pt", ns_uri, XmlConvert.ToString(Me.m_k1co_pt))
        wrt.WriteAttributeString("k1a_pi", ns_uri, XmlConvert.ToString(Me.m_k1a_pi))
        wrt.WriteAttributeString("k1a_pt", ns_uri, XmlConvert.ToString(Me.m_k1a_pt))
        wrt.WriteAttributeString("k1l_pi", ns_uri, XmlConvert.ToString(Me.m_k1l_pi))
        wrt.WriteAttributeString("k1l_pt", ns_uri, XmlConvert.ToString(Me.m_k1l_pt))
        wrt.WriteAttributeString("k1sa_pi", ns_uri, XmlConvert.ToString(Me.m_k1sa_pi))
        wrt.WriteAttributeString("k1sa_pt", ns_uri, XmlConvert.ToString(Me.m_k1sa_pt))

        wrt.WriteAttributeString("md", ns_uri, XmlConvert.ToString(CInt(Me.m_md)))
        wrt.WriteAttributeString("d", ns_uri, XmlConvert.ToString(Me.m_d))

        wrt.WriteAttributeString("d1_pi", ns_uri, XmlConvert.ToString(Me.m_d1_pi))
        wrt.WriteAttributeString("d1_pt", ns_uri, XmlConvert.ToString(Me.m_d1_pt))
        wrt.WriteAttributeString("d1cp_pi", ns_uri, XmlConvert.ToString(Me.m_d1cp_pi))
        wrt.WriteAttributeString("d1cp_pt", ns_uri, XmlConvert.ToString(Me.m_d1cp_pt))
        wrt.WriteAttributeString("d1co_pi", ns_uri, XmlConvert.ToString(Me.m_d1co_pi))
        wrt.WriteAttributeString("d1co_pt", ns_uri, XmlConvert.ToString(Me.m_d1co_pt))
        wrt.WriteAttributeString("d1a_pi", ns_uri, XmlConvert.ToString(Me.m_d1a_pi))
        wrt.WriteAttributeString("d1a_pt", ns_uri, XmlConvert.ToString(Me.m_d1a_pt))
        wrt.WriteAttributeString("d1l_pi", ns_uri, XmlConvert.ToString(Me.m_d1l_pi))
        wrt.WriteAttributeString("d1l_pt", ns_uri, XmlConvert.ToString(Me.m_d1l_pt))
        wrt.WriteAttributeString("d1sa_pi", ns_uri, XmlConvert.ToString(Me.m_d1sa_pi))
        wrt.WriteAttributeString("d1sa_pt", ns_uri, XmlConvert.ToString(Me.m_d1sa_pt))

        wrt.WriteAttributeString("dp", ns_uri, XmlConvert.ToString(Me.m_dp))
        ' Base data goes after all attributes, as child content of this element, which
        ' ConvertiDaXml hands back to the base class from the first child element.
        MyBase.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    '
    ' Converte da XML
    '
    Public Overrides Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)

        '
        ' Legge tutti gli attributi
        '
        If rdr.NodeType <> XmlNodeType.Element OrElse _
           rdr.LocalName <> "GeoPaloMetQsGenerale" Then Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsGenerale", rdr.LocalName)
        ' The reader must be on the start element, and its first attribute must be versione;
        ' otherwise a typed exception naming the element is thrown.
        If Not rdr.MoveToFirstAttribute() OrElse _
           rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsGenerale", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetQsGenerale", rdr.Value)

        '
        ' Imposta le caratteristiche di default
        '
        m_mk = TipoK.Assegnato
        ' Modes and ratios are reset to the constructor defaults, so attributes missing from the
        ' file take those values. m_k, m_d and m_dp are not reset and keep the object's current
        ' values when missing.
        m_k1_pi = 1.0
        m_k1_pt = 0.5
        m_k1cp_pi = 1.5
        m_k1cp_pt = 0.5
        m_k1co_pi = 2.0
        m_k1co_pt = 0.5
        m_k1a_pi = 0.7
        m_k1a_pt = 0.5
        m_k1l_pi = 0.7
        m_k1l_pt = 0.5
        m_k1sa_pi = 1
        m_k1sa_pt = 0.5


        m_md = TipoDelta.Assegnato
        m_d1_pi = 1.0
        m_d1_pt = 1.0
        m_d1cp_pi = 0.75
        m_d1cp_pt = 1.0
        m_d1co_pi = 1.0
        m_d1co_pt = 1.0
        m_d1a_pi = 0.667
        m_d1a_pt = 1.0
        m_d1l_pi = 0.667
        m_d1l_pt = 1.0
        m_d1sa_pi = 1
        m_d1sa_pt = 1


        ' After versione, attributes may appear in any order, and names not listed are ignored.
        While rdr.MoveToNextAttribute()
            Select Case rdr.LocalName
                Case "mk"
                    ' The integer is cast back to the enum without validation; Controlla is where
                    ' an out-of-range mode is reported.
                    m_mk = CType(XmlConvert.ToInt32(rdr.Value), TipoK)
                Case "k"
                    m_k = XmlConvert.ToDouble(rdr.Value)
                Case "k1_pi"
                    m_k1_pi = XmlConvert.ToDouble(rdr.Value)
                Case "k1_pt"
                    m_k1_pt = XmlConvert.ToDouble(rdr.Value)
                Case "k1cp_pi"
                    m_k1cp_pi = XmlConvert.ToDouble(rdr.Value)
                Case "k1cp_pt"
                    m_k1cp_pt = XmlConvert.ToDouble(rdr.Value)
                Case "k1co_pi"
                    m_k1co_pi = XmlConvert.ToDouble(rdr.Value)
                Case "k1co_pt"
                    m_k1co_pt = XmlConvert.ToDouble(rdr.Value)
                Case "k1a_pi"
                    m_k1a_pi = XmlConvert.ToDouble(rdr.Value)
                Case "k1a_pt"
                    m_k1a_pt = XmlConvert.ToDouble(rdr.Value)
                Case "k1l_pi"
                    m_k1l_pi = XmlConvert.ToDouble(rdr.Value)
                Case "k1l_pt"
                    m_k1l_pt = XmlConvert.ToDouble(rdr.Value)
                Case "k1sa_pi"
                    m_k1sa_pi = XmlConvert.ToDouble(rdr.Value)
                Case "k1sa_pt"
                    m_k1sa_pt = XmlConvert.ToDouble(rdr.Value)

                Case "md"
                    m_md = CType(XmlConvert.ToInt32(rdr.Value), TipoDelta)
                Case "d"
                    m_d = XmlConvert.ToDouble(rdr.Value)

                Case "d1_pi"
                    m_d1_pi = XmlConvert.ToDouble(rdr.Value)
                Case "d1_pt"
                    m_d1_pt = XmlConvert.ToDouble(rdr.Value)
                Case "d1cp_pi"
                    m_d1cp_pi = XmlConvert.ToDouble(rdr.Value)
                Case "d1cp_pt"
                    m_d1cp_pt = XmlConvert.ToDouble(rdr.Value)
                Case "d1co_pi"
                    m_d1co_pi = XmlConvert.ToDouble(rdr.Value)
                Case "d1co_pt"
                    m_d1co_pt = XmlConvert.ToDouble(rdr.Value)
                Case "d1a_pi"
                    m_d1a_pi = XmlConvert.ToDouble(rdr.Value)
                Case "d1a_pt"
                    m_d1a_pt = XmlConvert.ToDouble(rdr.Value)
                Case "d1l_pi"
                    m_d1l_pi = XmlConvert.ToDouble(rdr.Value)
                Case "d1l_pt"
                    m_d1l_pt = XmlConvert.ToDouble(rdr.Value)
                Case "d1sa_pi"
                    m_d1sa_pi = XmlConvert.ToDouble(rdr.Value)
                Case "d1sa_pt"
                    m_d1sa_pt = XmlConvert.ToDouble(rdr.Value)

                Case "dp"
                    m_dp = XmlConvert.ToDouble(rdr.Value)
                Case Else
                    ' ALTRI ATTRIBUTI NON DEVONO ESSERCI !!!!!
            End Select
        End While
        ' Returns to the element node, so that Depth below is the element's own depth.
        rdr.MoveToElement()

        '
        ' Legge il contenuto dell'elemento (se presente)
        '
        Dim dp As Integer = rdr.Depth
        ' If the element has no children, Depth after Read is at or above dp and the method ends
        ' without reading any base data.
        rdr.Read()
        If rdr.Depth <= dp Then Exit Sub
        Do
            If rdr.NodeType = XmlNodeType.Element Then
                ' The first child element is handed to the base class. XmlEsciDaElemento is then
                ' called with the element depth before returning, so later children are not read
                ' here.
                MyBase.ConvertiDaXml(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, dp)
                Exit Sub
            Else
                ' OGNI ALTRO ELEMENTO NON DEVE ESSER PRESENTE
            End If
            ' Non-element nodes such as whitespace are skipped until a child element or the end of
            ' this element is reached.
            rdr.Read()
        Loop While rdr.Depth > dp
    End Sub

    '
    ' Restituisce il nome dell'elemento Xml usato
    ' per rappresentare l'oggetto della classe corrente.
    ' Il prefisso passato e' usato come prefisso.
    '
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Without a prefix the bare element name is returned; for example, prefix geo gives
        ' geo:GeoPaloMetQsGenerale. The name must stay equal to the one written by ConvertiInXml.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetQsGenerale"
        Else
            Return ns_prefix & ":" & "GeoPaloMetQsGenerale"
        End If
    End Function

#End Region

End Class
