' Holds the drawing and calculation options for soil characterisation: colours, line-width and
' text-height coefficients, diagram flags, histogram settings, column-width coefficients, and one
' calculation value, the maximum calculation spacing. The values live in private fields and move
' between four forms: defaults set by ReimpostaValori, a PrmParametri tree built by
' CreaParametriDefault and copied by index in EseguiLetturaValori and EseguiScritturaValori, XML
' attributes written and read by the ConvertiDerivata methods, and per-field comparison in Equals.
' The parameter indexes must agree across the tree builder, the reader and the writer.
' SegnalaModificaOpzioniCalcolo is called after a reset, after a tree read and when CalDzMax
' changes.
Imports MideVan.Base
Imports System.Xml
Imports System.Drawing
Imports MideVan.UMis

''' <summary>
''' Classe di gestione delle opzioni di disegno e calcolo per Caratterizzazione Terreni.
''' </summary>
<Serializable> Public NotInheritable Class ModCarTerOpzioni
    Inherits ModOpzioni

    ''' <summary>
    ''' Start and end colours of the groundwater gradient, exposed by DisFalGrad0 and DisFalGrad1
    ''' and stored at colour parameter indexes 0 and 1.
    ''' </summary>
    Private m_dis_cgf0 As Color
    Private m_dis_cgf1 As Color
    ''' <summary>
    ''' Colours for non-cohesive soil, cohesive soil, rock and organic soil (DisTerCol0 to
    ''' DisTerCol3), at colour parameter indexes 4 to 7.
    ''' </summary>
    Private m_dis_cte0 As Color
    Private m_dis_cte1 As Color
    Private m_dis_cte2 As Color
    Private m_dis_cte3 As Color
    ''' <summary>
    ''' Border and background colours of diagram titles, at colour parameter indexes 2 and 3.
    ''' </summary>
    Private m_dis_cbti As Color
    Private m_dis_csti As Color
    ''' <summary>
    ''' Border and background colours of the diagrams themselves, at colour parameter indexes 8 and
    ''' 9.
    ''' </summary>
    Private m_dis_cbod As Color
    Private m_dis_csfd As Color
    ''' <summary>
    ''' Colours for total vertical stress, effective vertical stress and pore pressure, at colour
    ''' parameter indexes 10, 11 and 12.
    ''' </summary>
    Private m_dis_ctvt As Color
    Private m_dis_ctve As Color
    Private m_dis_ctpn As Color
    ''' <summary>
    ''' Colours for the partial and total SPT blow counts, at colour parameter indexes 13 and 14.
    ''' </summary>
    Private m_dis_csnp As Color
    Private m_dis_csnt As Color
    ''' <summary>
    ''' Colours for CPT tip resistance, sleeve resistance and pore pressure, at colour parameter
    ''' indexes 15, 16 and 17.
    ''' </summary>
    Private m_dis_cqqc As Color
    Private m_dis_cqfs As Color
    Private m_dis_cqpn As Color
    ''' <summary>
    ''' Line-thickness coefficients for the diagram outline and the two value styles, held as Single
    ''' but exchanged with the parameter tree as Double at indexes 1, 2 and 3; EseguiControllo
    ''' reports any of them that is not strictly positive.
    ''' </summary>
    Private m_dis_stcd As Single
    Private m_dis_st1dv As Single
    Private m_dis_st2dv As Single
    ''' <summary>
    ''' Six diagram flags (value dimensions, vertical dimensions, value texts, and forcing zero into
    ''' the stress, SPT and CPT axes), at Boolean parameter indexes 0 to 5 in this order.
    ''' </summary>
    Private m_dis_dgqv As Boolean
    Private m_dis_dgqz As Boolean
    Private m_dis_dgtv As Boolean
    Private m_dis_dgt0 As Boolean
    Private m_dis_dgs0 As Boolean
    Private m_dis_dgc0 As Boolean
    ''' <summary>
    ''' Text-height coefficients for titles, normal, small and very small texts, held as Single and
    ''' stored at Double parameter indexes 4 to 7.
    ''' </summary>
    Private m_dis_atti As Single
    Private m_dis_atno As Single
    Private m_dis_atpi As Single
    Private m_dis_atmp As Single
    ''' <summary>
    ''' Number of histogram classes, the only Integer parameter (index 0); EseguiControllo requires
    ''' at least 3.
    ''' </summary>
    Private m_dis_ignc As Integer
    ''' <summary>
    ''' Histogram sample colour, at colour parameter index 18.
    ''' </summary>
    Private m_dis_igcd As Color
    ''' <summary>
    ''' Text-height and line-thickness coefficients of the probability density diagrams, held as
    ''' Single at Double parameter indexes 9 and 10.
    ''' </summary>
    Private m_dis_dpct As Single
    Private m_dis_dpcs As Single
    ''' <summary>
    ''' Population and mean curve colours of the probability density diagrams, at colour parameter
    ''' indexes 19 and 20.
    ''' </summary>
    Private m_dis_dpcp As Color
    Private m_dis_dpcm As Color
    ''' <summary>
    ''' Width coefficients for the elevation, stratigraphy, layer data, layer description, stress,
    ''' test data, correlation and statistics columns, kept as Double end to end at Double parameter
    ''' indexes 11 to 18, so they pass through the tree without Single rounding.
    ''' </summary>
    Private m_dis_clqu As Double
    Private m_dis_clst As Double
    Private m_dis_clds As Double
    Private m_dis_clde As Double
    Private m_dis_clte As Double
    Private m_dis_cldp As Double
    Private m_dis_clcd As Double
    Private m_dis_cles As Double
    ''' <summary>
    ''' Maximum calculation spacing, a length at Double parameter index 8; it is the only option
    ''' whose property setter signals a calculation change, and EseguiControllo limits it to the
    ''' range 0.1 to 1000.
    ''' </summary>
    Private m_cal_dzmax As Double

    ''' <summary>
    ''' Crea un'istanza di <see cref="PrmParametri">parametri</see>
    ''' per questo oggetto, inizializzata con i valori di default.
    ''' </summary>
    ''' <returns>Creato.</returns>
    Public Shared Function CreaParametriDefault() As PrmParametri

        ' Builds the tree as branches holding folders of typed parameters; the caption passed here
        ' names the whole set.
        Dim prm As New PrmParametri("Opzioni CarTer")
        Dim r0 As PrmParRamo
        Dim d0 As PrmParCartella

        ' The drawing branch gets five folders: soil colours, diagram widths, diagram properties,
        ' statistical diagrams and result text heights.
        r0 = prm.AggiungiRamo("Disegno")
        d0 = r0.AggiungiCartella("Terreno")
        ' Indexes are numbered per value type, not per folder, so colour indexes 4 to 7 can
        ' precede 0 and 1 here; EseguiLetturaValori and EseguiScritturaValori rely only on the
        ' index and type, never on folder position.
        d0.AggiungiParColor(4, "Colore per terreni non coesivi.", AppColoriStandard.ColoreTerrenoNonCoesivo)
        d0.AggiungiParColor(5, "Colore per terreni coesivi.", AppColoriStandard.ColoreTerrenoCoesivo)
        d0.AggiungiParColor(6, "Colore per rocce.", AppColoriStandard.ColoreRoccia)
        d0.AggiungiParColor(7, "Colore per terreni organici o altro.", AppColoriStandard.ColoreTerrenoOrganico)
        ' The three-argument FromArgb overload gives a fully opaque colour, the same values
        ' ReimpostaValori assigns to the two gradient fields.
        d0.AggiungiParColor(0, "Colore 1 gradiente falda.", Color.FromArgb(0, 0, 200))
        d0.AggiungiParColor(1, "Colore 2 gradiente falda.", Color.FromArgb(0, 255, 255))
        d0 = r0.AggiungiCartella("Larghezza diagrammi")
        ' The fourth argument matches the default ReimpostaValori gives the same field (0.0625 for
        ' the elevation column) and the fifth is the lower bound enforced by the tree, 0.01 for
        ' every width coefficient.
        d0.AggiungiParDoubleConvalidaMin(11, "Coefficiente per quote.", Dimensione.Nessuna, 0.0625, 0.01)
        d0.AggiungiParDoubleConvalidaMin(12, "Coefficiente per stratigrafia.", Dimensione.Nessuna, 0.25, 0.01)
        d0.AggiungiParDoubleConvalidaMin(13, "Coefficiente per dati stratigrafia.", Dimensione.Nessuna, 0.0625, 0.01)
        d0.AggiungiParDoubleConvalidaMin(14, "Coefficiente per descrizione stratigrafia.", Dimensione.Nessuna, 0.4, 0.01)
        d0.AggiungiParDoubleConvalidaMin(15, "Coefficiente per tensioni.", Dimensione.Nessuna, 0.1875, 0.01)
        d0.AggiungiParDoubleConvalidaMin(16, "Coefficiente per dati prove.", Dimensione.Nessuna, 0.1875, 0.01)
        d0.AggiungiParDoubleConvalidaMin(17, "Coefficiente per correlazioni con dati.", Dimensione.Nessuna, 0.1875, 0.01)
        d0.AggiungiParDoubleConvalidaMin(18, "Coefficiente per elaborazioni statistiche dei dati.", Dimensione.Nessuna, 0.25, 0.01)
        d0 = r0.AggiungiCartella("Diagrammi caratteristiche")
        d0.AggiungiParColor(8, "Colore bordo diagrammi.", Color.Black)
        d0.AggiungiParColor(9, "Colore sfondo diagrammi.", Color.White)
        d0.AggiungiParColor(2, "Colore bordo titoli.", Color.Black)
        d0.AggiungiParColor(3, "Colore sfondo titoli.", Color.Lavender)
        d0.AggiungiParColor(10, "Colore tensione verticale totale.", Color.Red)
        d0.AggiungiParColor(11, "Colore tensione verticale efficace.", Color.Green)
        d0.AggiungiParColor(12, "Colore pressione neutra.", Color.Blue)
        d0.AggiungiParColor(13, "Colore SPT - numero di colpi (parziale).", Color.Blue)
        d0.AggiungiParColor(14, "Colore SPT - numero di colpi (totale).", Color.Green)
        d0.AggiungiParColor(15, "Colore CPT - resistenza alla punta.", Color.Purple)
        d0.AggiungiParColor(16, "Colore CPT - resistenza laterale.", Color.Maroon)
        d0.AggiungiParColor(17, "Colore CPT - pressione interstiziale.", Color.LightBlue)
        ' The line-thickness coefficients get a lower bound of 0 in the tree, while
        ' EseguiControllo reports a value of exactly 0 as out of range.
        d0.AggiungiParDoubleConvalidaMin(1, "Coefficiente per spessore tratto contorno.", Dimensione.Nessuna, 0.1, 0)
        d0.AggiungiParDoubleConvalidaMin(2, "Coefficiente per spessore tratto valori stile 1.", Dimensione.Nessuna, 0.2, 0)
        d0.AggiungiParDoubleConvalidaMin(3, "Coefficiente per spessore tratto valori stile 2.", Dimensione.Nessuna, 0.02, 0)
        ' Boolean indexes 0 to 5 follow the same order as the six flag fields and their
        ' properties.
        d0.AggiungiParBoolean(0, "Disegna le quote dei valori nei diagrammi", True)
        d0.AggiungiParBoolean(1, "Disegna le quote verticali nei diagrammi", True)
        d0.AggiungiParBoolean(2, "Disegna i testi dei valori nei diagrammi", True)
        d0.AggiungiParBoolean(3, "Tensioni: includere sempre il valore zero nei diagrammi", True)
        d0.AggiungiParBoolean(4, "SPT: includere sempre il valore zero nei diagrammi", True)
        d0.AggiungiParBoolean(5, "CPT: includere sempre il valore zero nei diagrammi", True)
        d0 = r0.AggiungiCartella("Diagrammi statistici")
        ' Default 9 and minimum 3 for the class count; the minimum is the same bound
        ' EseguiControllo checks, so a tree value of 2 is refused here and reported there.
        d0.AggiungiParIntegerConvalidaMin(0, "Istogrammi: numero di classi per il raggruppamento dei dati", Dimensione.Nessuna, 9, 3)
        d0.AggiungiParColor(18, "Istogrammi: colore dei dati del campione.", Color.Blue)
        d0.AggiungiParDoubleConvalidaMin(9, "Diagrammi densità probabilità: coefficiente per altezza testi.", Dimensione.Nessuna, 1, 0)
        d0.AggiungiParDoubleConvalidaMin(10, "Diagrammi densità probabilità: coefficiente per spessore tratto grafici.", Dimensione.Nessuna, 1, 0)
        d0.AggiungiParColor(19, "Diagrammi densità probabilità: colore del grafico della popolazione.", Color.Green)
        d0.AggiungiParColor(20, "Diagrammi densità probabilità: colore del grafico della media.", Color.Red)
        d0 = r0.AggiungiCartella("Risultati")
        ' Text-height coefficients, defaults 2.5, 1.5, 0.75 and 0.4, the same values
        ' ReimpostaValori assigns.
        d0.AggiungiParDoubleConvalidaMin(4, "Coefficiente per altezza testi titoli.", Dimensione.Nessuna, 2.5, 0)
        d0.AggiungiParDoubleConvalidaMin(5, "Coefficiente per altezza testi normali.", Dimensione.Nessuna, 1.5, 0)
        d0.AggiungiParDoubleConvalidaMin(6, "Coefficiente per altezza testi piccoli.", Dimensione.Nessuna, 0.75, 0)
        d0.AggiungiParDoubleConvalidaMin(7, "Coefficiente per altezza testi molto piccoli.", Dimensione.Nessuna, 0.4, 0)

        ' The calculation branch holds a single folder with a single parameter.
        r0 = prm.AggiungiRamo("Calcolo")
        d0 = r0.AggiungiCartella("Generale")
        ' This is the only parameter with a length dimension and with both a minimum and a
        ' maximum, 0.1 and 1000, the same closed range EseguiControllo applies.
        d0.AggiungiParDoubleConvalidaMinMax(8, "Interasse massimo di calcolo.", Dimensione.Lunghezza, 5, 0.1, 1000)

        ' The caller receives a new tree each time, so changes to it do not affect other trees.
        Return prm
    End Function

    ''' <summary>
    ''' Inizializzazione.
    ''' </summary>
    Friend Sub New()
        ' Runs the full reset, so a new instance starts from the defaults and also raises one
        ' calculation-change signal.
        ReimpostaValori()
    End Sub

    ''' <summary>
    ''' Colore di disegno del terreno non coesivo.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisTerCol0 As Color
        Get
            DisTerCol0 = m_dis_cte0
        End Get
        Set(value As Color)
            ' Property setters store the value as given with no range check; out-of-range values
            ' are only reported when EseguiControllo runs.
            m_dis_cte0 = value
        End Set
    End Property


    ''' <summary>
    ''' Colore di disegno del terreno coesivo.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisTerCol1 As Color
        Get
            DisTerCol1 = m_dis_cte1
        End Get
        Set(value As Color)
            m_dis_cte1 = value
        End Set
    End Property

    ''' <summary>
    ''' Colore di disegno delle rocce.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisTerCol2 As Color
        Get
            DisTerCol2 = m_dis_cte2
        End Get
        Set(value As Color)
            m_dis_cte2 = value
        End Set
    End Property

    ''' <summary>
    ''' Colore di disegno del terreno organico.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisTerCol3 As Color
        Get
            DisTerCol3 = m_dis_cte3
        End Get
        Set(value As Color)
            m_dis_cte3 = value
        End Set
    End Property


    ''' <summary>
    ''' Colore di disegno della falda inizio colore gradiente.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisFalGrad0 As Color
        Get
            DisFalGrad0 = m_dis_cgf0
        End Get
        Set(value As Color)
            m_dis_cgf0 = value
        End Set
    End Property


    ''' <summary>
    ''' Colore di disegno della falda fine colore gradiente.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisFalGrad1 As Color
        Get
            DisFalGrad1 = m_dis_cgf1
        End Get
        Set(value As Color)
            m_dis_cgf1 = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente per spessore tratto contorno dei diagrammi.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisDiaSpeCon As Single
        Get
            DisDiaSpeCon = m_dis_stcd
        End Get
        Set(value As Single)
            m_dis_stcd = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente per spessore tratto stile 1 dei diagrammi.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisDiaSpeVal1 As Single
        Get
            DisDiaSpeVal1 = m_dis_st1dv
        End Get
        Set(value As Single)
            m_dis_st1dv = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente per spessore tratto stile 2 dei diagrammi.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisDiaSpeVal2 As Single
        Get
            DisDiaSpeVal2 = m_dis_st2dv
        End Get
        Set(value As Single)
            m_dis_st2dv = value
        End Set
    End Property


    ''' <summary>
    ''' Richiesta di disegnare le quote dei valori nei diagrammi.
    ''' </summary>
    ''' <value>Richiesta.</value>
    ''' <returns>Richiesta vera/falsa.</returns>
    Public Property DisDiaQuoVal As Boolean
        Get
            DisDiaQuoVal = m_dis_dgqv
        End Get
        Set(value As Boolean)
            m_dis_dgqv = value
        End Set
    End Property


    ''' <summary>
    ''' Richiesta di disegnare le quote verticali nei diagrammi.
    ''' </summary>
    ''' <value>Richiesta.</value>
    ''' <returns>Richiesta vera/falsa.</returns>
    Public Property DisDiaQuoVer As Boolean
        Get
            DisDiaQuoVer = m_dis_dgqz
        End Get
        Set(value As Boolean)
            m_dis_dgqz = value
        End Set
    End Property


    ''' <summary>
    ''' Richiesta di disegnare i testi vicino ai valori nei diagrammi.
    ''' </summary>
    ''' <value>Richiesta.</value>
    ''' <returns>Richiesta vera/falsa.</returns>
    Public Property DisDiaTesVal As Boolean
        Get
            DisDiaTesVal = m_dis_dgtv
        End Get
        Set(value As Boolean)
            m_dis_dgtv = value
        End Set
    End Property


    ''' <summary>
    ''' Richiesta di disegnare sempre il valore zero nei diagrammi di tensioni.
    ''' </summary>
    ''' <value>Richiesta.</value>
    ''' <returns>Richiesta vera/falsa.</returns>
    Public Property DisDiaTenIn0 As Boolean
        Get
            DisDiaTenIn0 = m_dis_dgt0
        End Get
        Set(value As Boolean)
            m_dis_dgt0 = value
        End Set
    End Property


    ''' <summary>
    ''' Richiesta di disegnare sempre il valore zero nei diagrammi di conteggio SPT.
    ''' </summary>
    ''' <value>Richiesta.</value>
    ''' <returns>Richiesta vera/falsa.</returns>
    Public Property DisDiaSptIn0 As Boolean
        Get
            DisDiaSptIn0 = m_dis_dgs0
        End Get
        Set(value As Boolean)
            m_dis_dgs0 = value
        End Set
    End Property


    ''' <summary>
    ''' Richiesta di disegnare sempre il valore zero nei diagrammi di prove CPT.
    ''' </summary>
    ''' <value>Richiesta.</value>
    ''' <returns>Richiesta vera/falsa.</returns>
    Public Property DisDiaCptIn0 As Boolean
        Get
            DisDiaCptIn0 = m_dis_dgc0
        End Get
        Set(value As Boolean)
            m_dis_dgc0 = value
        End Set
    End Property


    ''' <summary>
    ''' Colore per il bordo dei titoli dei diagrammi.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisTitColBor As Color
        Get
            DisTitColBor = m_dis_cbti
        End Get
        Set(value As Color)
            m_dis_cbti = value
        End Set
    End Property


    ''' <summary>
    ''' Colore per lo sfondo dei titoli dei diagrammi.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisTitColSfo As Color
        Get
            DisTitColSfo = m_dis_csti
        End Get
        Set(value As Color)
            m_dis_csti = value
        End Set
    End Property


    ''' <summary>
    ''' Colore per il bordo dei diagrammi.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisDiaColBor As Color
        Get
            DisDiaColBor = m_dis_cbod
        End Get
        Set(value As Color)
            m_dis_cbod = value
        End Set
    End Property


    ''' <summary>
    ''' Colore per lo sfondo dei diagrammi.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisDiaColSfo As Color
        Get
            DisDiaColSfo = m_dis_csfd
        End Get
        Set(value As Color)
            m_dis_csfd = value
        End Set
    End Property


    ''' <summary>
    ''' Colore per il disegno della tensione verticale totale.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisDiaColSigv As Color
        Get
            DisDiaColSigv = m_dis_ctvt
        End Get
        Set(value As Color)
            m_dis_ctvt = value
        End Set
    End Property


    ''' <summary>
    ''' Colore per il disegno della tensione verticale efficace.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisDiaColSig1v As Color
        Get
            DisDiaColSig1v = m_dis_ctve
        End Get
        Set(value As Color)
            m_dis_ctve = value
        End Set
    End Property


    ''' <summary>
    ''' Colore per il disegno della pressione neutra.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisDiaColTensPn As Color
        Get
            DisDiaColTensPn = m_dis_ctpn
        End Get
        Set(value As Color)
            m_dis_ctpn = value
        End Set
    End Property


    ''' <summary>
    ''' Colore per il disegno del numero di colpi SPT parziale.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisDiaColSptN123 As Color
        Get
            DisDiaColSptN123 = m_dis_csnp
        End Get
        Set(value As Color)
            m_dis_csnp = value
        End Set
    End Property


    ''' <summary>
    ''' Colore per il disegno del numero di colpi SPT totale.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisDiaColSptNspt As Color
        Get
            DisDiaColSptNspt = m_dis_csnt
        End Get
        Set(value As Color)
            m_dis_csnt = value
        End Set
    End Property


    ''' <summary>
    ''' Colore per il disegno della resistenza alla punta CPT.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisDiaColCptQc As Color
        Get
            DisDiaColCptQc = m_dis_cqqc
        End Get
        Set(value As Color)
            m_dis_cqqc = value
        End Set
    End Property


    ''' <summary>
    ''' Colore per il disegno della resistenza laterale CPT.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisDiaColCptFs As Color
        Get
            DisDiaColCptFs = m_dis_cqfs
        End Get
        Set(value As Color)
            m_dis_cqfs = value
        End Set
    End Property


    ''' <summary>
    ''' Colore per il disegno della pressione neutra CPT.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisDiaColCptPn As Color
        Get
            DisDiaColCptPn = m_dis_cqpn
        End Get
        Set(value As Color)
            m_dis_cqpn = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente da dimensioni carattere del draft per l'altezza dei testi dei titoli dei diagrammi.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisAltTesTit As Single
        Get
            DisAltTesTit = m_dis_atti
        End Get
        Set(value As Single)
            m_dis_atti = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente da dimensioni carattere del draft per l'altezza dei testi normali dei diagrammi.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisAltTesNor As Single
        Get
            DisAltTesNor = m_dis_atno
        End Get
        Set(value As Single)
            m_dis_atno = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente da dimensioni carattere del draft per l'altezza dei testi piccoli dei diagrammi.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisAltTesPic As Single
        Get
            DisAltTesPic = m_dis_atpi
        End Get
        Set(value As Single)
            m_dis_atpi = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente da dimensioni carattere del draft per l'altezza dei testi molto piccoli dei diagrammi.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisAltTesMpi As Single
        Get
            DisAltTesMpi = m_dis_atmp
        End Get
        Set(value As Single)
            m_dis_atmp = value
        End Set
    End Property


    ''' <summary>
    ''' Numero di classi per il raggruppamento dei dati nei diagrammi statistici (istogrammi).
    ''' </summary>
    ''' <value>Numero di classi.</value>
    ''' <returns>Numero di classi attuale.</returns>
    Public Property DisIstNroCla As Integer
        Get
            ' Any Integer is accepted here, including zero or negative class counts;
            ' EseguiControllo reports anything below 3.
            DisIstNroCla = m_dis_ignc
        End Get
        Set(value As Integer)
            m_dis_ignc = value
        End Set
    End Property


    ''' <summary>
    ''' Colore per il disegno dei dati negli istogrammi.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisIstColDat As Color
        Get
            DisIstColDat = m_dis_igcd
        End Get
        Set(value As Color)
            m_dis_igcd = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente per altezza testi nei digrammi di densita` probabilita`.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisDdpCoeTes As Single
        Get
            DisDdpCoeTes = m_dis_dpct
        End Get
        Set(value As Single)
            m_dis_dpct = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente per spessore tratto grafici nei digrammi di densita` probabilita`.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisDdpCoeTrg As Single
        Get
            DisDdpCoeTrg = m_dis_dpcs
        End Get
        Set(value As Single)
            m_dis_dpcs = value
        End Set
    End Property


    ''' <summary>
    ''' Colore per il grafico della popolazione nei digrammi di densita` probabilita`.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisDdpColPop As Color
        Get
            DisDdpColPop = m_dis_dpcp
        End Get
        Set(value As Color)
            m_dis_dpcp = value
        End Set
    End Property


    ''' <summary>
    ''' Colore per il grafico della media nei digrammi di densita` probabilita`.
    ''' </summary>
    ''' <value>Colore valido.</value>
    ''' <returns>Colore attuale.</returns>
    Public Property DisDdpColMed As Color
        Get
            DisDdpColMed = m_dis_dpcm
        End Get
        Set(value As Color)
            m_dis_dpcm = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente per la larghezza della colonna a destra dei diagrammi per i valori delle quote.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisLarDiaQu As Double
        Get
            DisLarDiaQu = m_dis_clqu
        End Get
        Set(value As Double)
            m_dis_clqu = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente per la larghezza della colonna della stratigrafia nelle sezioni geotecniche.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisLarDiaSt As Double
        Get
            DisLarDiaSt = m_dis_clst
        End Get
        Set(value As Double)
            m_dis_clst = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente per la larghezza della colonna degli strati nei diagrammi.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisLarDiaDs As Double
        Get
            DisLarDiaDs = m_dis_clds
        End Get
        Set(value As Double)
            m_dis_clds = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente per la larghezza della colonna delle descrizioni degli strati nei diagrammi.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisLarDiaDe As Double
        Get
            DisLarDiaDe = m_dis_clde
        End Get
        Set(value As Double)
            m_dis_clde = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente per la larghezza del diagramma delle tensioni.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisLarDiaTe As Double
        Get
            DisLarDiaTe = m_dis_clte
        End Get
        Set(value As Double)
            m_dis_clte = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente per la larghezza dei diagrammi dei dati delle prove.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisLarDiaDp As Double
        Get
            DisLarDiaDp = m_dis_cldp
        End Get
        Set(value As Double)
            m_dis_cldp = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente per la larghezza della colonna delle stringhe delle correlazioni con i dati delle prove.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisLarDiaCd As Double
        Get
            DisLarDiaCd = m_dis_clcd
        End Get
        Set(value As Double)
            m_dis_clcd = value
        End Set
    End Property


    ''' <summary>
    ''' Coefficiente per la larghezza delle colonne delle tabelle delle elaborazioni statistiche dei dati delle prove.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property DisLarDiaEs As Double
        Get
            DisLarDiaEs = m_dis_cles
        End Get
        Set(value As Double)
            m_dis_cles = value
        End Set
    End Property


    ''' <summary>
    ''' Interasse massimo di calcolo.
    ''' </summary>
    ''' <value>Coefficiente valido.</value>
    ''' <returns>Coefficiente attuale.</returns>
    Public Property CalDzMax As Double
        Get
            CalDzMax = m_cal_dzmax
        End Get
        Set(value As Double)
            ' The signal fires only on a real change: setting 5 when the field already holds 5
            ' stores nothing and raises nothing.
            If m_cal_dzmax <> value Then
                m_cal_dzmax = value
                ' Raised after the field is updated, so anything reacting to the signal already
                ' sees the new spacing.
                SegnalaModificaOpzioniCalcolo()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nome XML dell'elemento per la serializzazione di questa classe.
    ''' </summary>
    ''' <param name="ns_prefix">Prefisso del namespace degli elementi.</param>
    ''' <returns>Nome.</returns>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        ' With no prefix the bare element name is returned, for both Nothing and an empty string.
        If String.IsNullOrEmpty(ns_prefix) Then Return "ModCarTerOpzioni"

        ' For example the prefix "ct" gives "ct:ModCarTerOpzioni".
        Return ns_prefix & ":" & "ModCarTerOpzioni"

    End Function

    ''' <summary>
    ''' Only reports through aee and changes no field; every check is independent, so one call can
    ''' report several problems, and the width coefficients and colours are not checked here.
    ''' </summary>
    Protected Overrides Sub EseguiControllo(ByVal aee As IErrAscoltatoreEsteso)

        ' The bound is strict: 0 is reported, while any positive value, however small, passes.
        If m_dis_stcd <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto contorno diagrammi non valido.", m_dis_stcd, 0, UMisGrandezza.Nessuna)
        End If
        If m_dis_st1dv <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto stile 1 diagrammi valori non valido.", m_dis_st1dv, 0, UMisGrandezza.Nessuna)
        End If
        If m_dis_st2dv <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per spessore tratto stile 2 diagrammi valori non valido.", m_dis_st2dv, 0, UMisGrandezza.Nessuna)
        End If
        If m_dis_atti <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi titoli non valido.", m_dis_atti, 0, UMisGrandezza.Nessuna)
        End If
        If m_dis_atno <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi normali non valido.", m_dis_atno, 0, UMisGrandezza.Nessuna)
        End If
        If m_dis_atpi <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi piccoli non valido.", m_dis_atpi, 0, UMisGrandezza.Nessuna)
        End If
        If m_dis_atmp <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Coefficiente per altezza testi molto piccoli non valido.", m_dis_atmp, 0, UMisGrandezza.Nessuna)
        End If
        ' Values 3 and above pass; 2 is reported with 3 as the limit.
        If m_dis_ignc < 3 Then
            aee.ErroreNumeroOltreLimiteInf("Istogrammi: numero di classi per il raggruppamento dei dati non valido.", m_dis_ignc, 3, UMisGrandezza.Nessuna)
        End If
        If m_dis_dpct <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Diagrammi densità probabilità: coefficiente per altezza testi non valido.", m_dis_dpct, 0, UMisGrandezza.Nessuna)
        End If
        If m_dis_dpcs <= 0 Then
            aee.ErroreNumeroOltreLimiteInf("Diagrammi densità probabilità: coefficiente per spessore tratto grafici non valido.", m_dis_dpcs, 0, UMisGrandezza.Nessuna)
        End If
        ' The accepted range is 0.1 to 1000, both inclusive, as in the parameter tree. For example,
        ' 0.1 and 1000 pass, while 0.09 and 1000.1 are reported.
        If m_cal_dzmax < 0.1 Or m_cal_dzmax > 1000 Then
            aee.ErroreNumeroOltreLimiti("Interasse massimo di calcolo non valido.", m_cal_dzmax, 0.1, 1000, UMisGrandezza.Lunghezza)
        End If

    End Sub

    ''' <summary>
    ''' Inizializza questo oggetto col valore iniziale di default.
    ''' </summary>
    Public Overrides Sub ReimpostaValori()

        ' Assigns every field declared in this class, so after this call no value from a previous
        ' load or edit survives.
        m_dis_cgf0 = Color.FromArgb(0, 0, 200)
        m_dis_cgf1 = Color.FromArgb(0, 255, 255)
        m_dis_cte0 = AppColoriStandard.ColoreTerrenoNonCoesivo
        m_dis_cte1 = AppColoriStandard.ColoreTerrenoCoesivo
        m_dis_cte2 = AppColoriStandard.ColoreRoccia
        m_dis_cte3 = AppColoriStandard.ColoreTerrenoOrganico
        m_dis_cbti = Color.Black
        m_dis_csti = Color.Lavender
        m_dis_cbod = Color.Black
        m_dis_csfd = Color.White
        m_dis_ctvt = Color.Red
        m_dis_ctve = Color.Green
        m_dis_ctpn = Color.Blue
        m_dis_csnp = Color.Blue
        m_dis_csnt = Color.Green
        m_dis_cqqc = Color.Purple
        m_dis_cqfs = Color.Maroon
        m_dis_cqpn = Color.LightBlue
        ' Single literals such as 0.1 are stored as the nearest Single, which matters when they
        ' later go through the Double parameter tree.
        m_dis_stcd = 0.1
        m_dis_st1dv = 0.2
        m_dis_st2dv = 0.02
        m_dis_dgqv = True
        m_dis_dgqz = True
        m_dis_dgtv = True
        m_dis_dgt0 = True
        m_dis_dgs0 = True
        m_dis_dgc0 = True
        m_dis_atti = 2.5
        m_dis_atno = 1.5
        m_dis_atpi = 0.75
        m_dis_atmp = 0.4
        m_dis_ignc = 9
        m_dis_igcd = Color.Blue
        m_dis_dpct = 1
        m_dis_dpcs = 1
        m_dis_dpcp = Color.Green
        m_dis_dpcm = Color.Red
        m_dis_clqu = 0.0625
        m_dis_clst = 0.25
        m_dis_clds = 0.0625
        m_dis_clde = 0.4
        m_dis_clte = 0.1875
        m_dis_cldp = 0.1875
        m_dis_clcd = 0.1875
        m_dis_cles = 0.25

        ' The spacing is set straight on the field rather than through CalDzMax, so no change
        ' check is made and the single signal below covers the whole reset.
        m_cal_dzmax = 10

        ' Raised unconditionally, even when the spacing was already 10.
        SegnalaModificaOpzioniCalcolo()

    End Sub

    ''' <summary>
    ''' Copies every option out of the tree by type and index; the four checks compare the highest
    ''' index present with the highest index read below (Integer 0, Double 18, Colour 20, Boolean
    ''' 5), and each shortfall is reported through aee.
    ''' </summary>
    Protected Overrides Sub EseguiLetturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)

        ' IndiceMax below 0 means the tree holds no Integer parameter at all, since index 0 is the
        ' only one needed.
        If prm.IndiceMax(PrmParametro.TipoParametro.ValInteger) < 0 Then
            aee.Errore("Numero di parametri ""Integer"" insufficiente.")
        End If
        If prm.IndiceMax(PrmParametro.TipoParametro.ValDouble) < 18 Then
            aee.Errore("Numero di parametri ""Double"" insufficiente.")
        End If
        If prm.IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 20 Then
            aee.Errore("Numero di parametri ""Color"" insufficiente.")
        End If
        If prm.IndiceMax(PrmParametro.TipoParametro.ValBoolean) < 5 Then
            aee.Errore("Numero di parametri ""Boolean"" insufficiente.")
        End If

        ' Colour indexes 0 to 17 map field by field in the same order as CreaParametriDefault
        ' numbers them.
        m_dis_cgf0 = prm.ParColor(0)
        m_dis_cgf1 = prm.ParColor(1)
        m_dis_cbti = prm.ParColor(2)
        m_dis_csti = prm.ParColor(3)
        m_dis_cte0 = prm.ParColor(4)
        m_dis_cte1 = prm.ParColor(5)
        m_dis_cte2 = prm.ParColor(6)
        m_dis_cte3 = prm.ParColor(7)
        m_dis_cbod = prm.ParColor(8)
        m_dis_csfd = prm.ParColor(9)
        m_dis_ctvt = prm.ParColor(10)
        m_dis_ctve = prm.ParColor(11)
        m_dis_ctpn = prm.ParColor(12)
        m_dis_csnp = prm.ParColor(13)
        m_dis_csnt = prm.ParColor(14)
        m_dis_cqqc = prm.ParColor(15)
        m_dis_cqfs = prm.ParColor(16)
        m_dis_cqpn = prm.ParColor(17)
        ' Narrowing to Single rounds the stored Double, for example a tree value of 0.1 becomes
        ' the Single nearest 0.1.
        m_dis_stcd = CSng(prm.ParDouble(1))
        m_dis_st1dv = CSng(prm.ParDouble(2))
        m_dis_st2dv = CSng(prm.ParDouble(3))
        m_dis_dgqv = prm.ParBoolean(0)
        m_dis_dgqz = prm.ParBoolean(1)
        m_dis_dgtv = prm.ParBoolean(2)
        m_dis_dgt0 = prm.ParBoolean(3)
        m_dis_dgs0 = prm.ParBoolean(4)
        m_dis_dgc0 = prm.ParBoolean(5)
        m_dis_atti = CSng(prm.ParDouble(4))
        m_dis_atno = CSng(prm.ParDouble(5))
        m_dis_atpi = CSng(prm.ParDouble(6))
        m_dis_atmp = CSng(prm.ParDouble(7))
        ' The class count is read without clamping, so a tree value below 3 reaches the field and
        ' is only caught by EseguiControllo.
        m_dis_ignc = prm.ParInteger(0)
        m_dis_igcd = prm.ParColor(18)
        m_dis_dpct = CSng(prm.ParDouble(9))
        m_dis_dpcs = CSng(prm.ParDouble(10))
        m_dis_dpcp = prm.ParColor(19)
        m_dis_dpcm = prm.ParColor(20)
        m_dis_clqu = prm.ParDouble(11)
        m_dis_clst = prm.ParDouble(12)
        m_dis_clds = prm.ParDouble(13)
        m_dis_clde = prm.ParDouble(14)
        m_dis_clte = prm.ParDouble(15)
        m_dis_cldp = prm.ParDouble(16)
        m_dis_clcd = prm.ParDouble(17)
        m_dis_cles = prm.ParDouble(18)
        ' Assigned to the field directly, bypassing the CalDzMax change check, so one signal
        ' follows for the whole load whether or not the value changed.
        m_cal_dzmax = prm.ParDouble(8)

        SegnalaModificaOpzioniCalcolo()

    End Sub

    ''' <summary>
    ''' Mirror of EseguiLetturaValori: the same four index checks, then every field written to the
    ''' same type and index it is read from.
    ''' </summary>
    Protected Overrides Sub EseguiScritturaValori(ByVal prm As PrmParametri, ByVal aee As IErrAscoltatoreEsteso)

        If prm.IndiceMax(PrmParametro.TipoParametro.ValInteger) < 0 Then
            aee.Errore("Numero di parametri ""Integer"" insufficiente.")
        End If
        If prm.IndiceMax(PrmParametro.TipoParametro.ValDouble) < 18 Then
            aee.Errore("Numero di parametri ""Double"" insufficiente.")
        End If
        If prm.IndiceMax(PrmParametro.TipoParametro.ValRGBColor) < 20 Then
            aee.Errore("Numero di parametri ""Color"" insufficiente.")
        End If
        If prm.IndiceMax(PrmParametro.TipoParametro.ValBoolean) < 5 Then
            aee.Errore("Numero di parametri ""Boolean"" insufficiente.")
        End If

        ' Colour indexes 0 to 17 are written in the same order they are read, so a write followed
        ' by a read returns the same colours.
        prm.ParColor(0) = m_dis_cgf0
        prm.ParColor(1) = m_dis_cgf1
        prm.ParColor(2) = m_dis_cbti
        prm.ParColor(3) = m_dis_csti
        prm.ParColor(4) = m_dis_cte0
        prm.ParColor(5) = m_dis_cte1
        prm.ParColor(6) = m_dis_cte2
        prm.ParColor(7) = m_dis_cte3
        prm.ParColor(8) = m_dis_cbod
        prm.ParColor(9) = m_dis_csfd
        prm.ParColor(10) = m_dis_ctvt
        prm.ParColor(11) = m_dis_ctve
        prm.ParColor(12) = m_dis_ctpn
        prm.ParColor(13) = m_dis_csnp
        prm.ParColor(14) = m_dis_csnt
        prm.ParColor(15) = m_dis_cqqc
        prm.ParColor(16) = m_dis_cqfs
        prm.ParColor(17) = m_dis_cqpn
        ' Widening Single to Double is exact but exposes the Single rounding: a stored 0.1 is
        ' written as about 0.100000001490116.
        prm.ParDouble(1) = CDbl(m_dis_stcd)
        prm.ParDouble(2) = CDbl(m_dis_st1dv)
        prm.ParDouble(3) = CDbl(m_dis_st2dv)
        prm.ParBoolean(0) = m_dis_dgqv
        prm.ParBoolean(1) = m_dis_dgqz
        prm.ParBoolean(2) = m_dis_dgtv
        prm.ParBoolean(3) = m_dis_dgt0
        prm.ParBoolean(4) = m_dis_dgs0
        prm.ParBoolean(5) = m_dis_dgc0
        prm.ParDouble(4) = CDbl(m_dis_atti)
        prm.ParDouble(5) = CDbl(m_dis_atno)
        prm.ParDouble(6) = CDbl(m_dis_atpi)
        prm.ParDouble(7) = CDbl(m_dis_atmp)
        prm.ParInteger(0) = m_dis_ignc
        prm.ParColor(18) = m_dis_igcd
        prm.ParDouble(9) = CDbl(m_dis_dpct)
        prm.ParDouble(10) = CDbl(m_dis_dpcs)
        prm.ParColor(19) = m_dis_dpcp
        prm.ParColor(20) = m_dis_dpcm
        ' The width coefficients are Double on both sides, so they are written without any
        ' conversion.
        prm.ParDouble(11) = m_dis_clqu
        prm.ParDouble(12) = m_dis_clst
        prm.ParDouble(13) = m_dis_clds
        prm.ParDouble(14) = m_dis_clde
        prm.ParDouble(15) = m_dis_clte
        prm.ParDouble(16) = m_dis_cldp
        prm.ParDouble(17) = m_dis_clcd
        prm.ParDouble(18) = m_dis_cles
        ' The spacing goes to Double index 8, between the text heights at 4 to 7 and the density
        ' coefficients at 9 and 10.
        prm.ParDouble(8) = m_cal_dzmax

    End Sub

    ''' <summary>
    ''' Every field this class declares is a value type, so the memberwise copy gives a clone whose
    ''' options here change independently of the source.
    ''' </summary>
    Public Overrides Function Clone() As ModOpzioni

        Clone = DirectCast(Me.MemberwiseClone, ModCarTerOpzioni)

    End Function

    ''' <summary>
    ''' Writes one element carrying a version attribute, one attribute per field, then the nested
    ''' content produced by c, and closes the element.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String, ByVal c As Campi)

        wrt.WriteStartElement("ModCarTerOpzioni", ns_uri)
        ' The version must be the first attribute, because ConvertiDerivataDaXml refuses an
        ' element whose first attribute is anything else.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        ' Colours are stored as the signed 32-bit ARGB integer, so for example White is written as
        ' -1 and Black as -16777216, and only the four channels survive the trip.
        wrt.WriteAttributeString("dis_cgf0", ns_uri, XmlConvert.ToString(m_dis_cgf0.ToArgb))
        wrt.WriteAttributeString("dis_cgf1", ns_uri, XmlConvert.ToString(m_dis_cgf1.ToArgb))
        wrt.WriteAttributeString("dis_cbti", ns_uri, XmlConvert.ToString(m_dis_cbti.ToArgb))
        wrt.WriteAttributeString("dis_csti", ns_uri, XmlConvert.ToString(m_dis_csti.ToArgb))
        wrt.WriteAttributeString("dis_cte0", ns_uri, XmlConvert.ToString(m_dis_cte0.ToArgb))
        wrt.WriteAttributeString("dis_cte1", ns_uri, XmlConvert.ToString(m_dis_cte1.ToArgb))
        wrt.WriteAttributeString("dis_cte2", ns_uri, XmlConvert.ToString(m_dis_cte2.ToArgb))
        wrt.WriteAttributeString("dis_cte3", ns_uri, XmlConvert.ToString(m_dis_cte3.ToArgb))
        wrt.WriteAttributeString("dis_cbod", ns_uri, XmlConvert.ToString(m_dis_cbod.ToArgb))
        wrt.WriteAttributeString("dis_csfd", ns_uri, XmlConvert.ToString(m_dis_csfd.ToArgb))
        wrt.WriteAttributeString("dis_ctvt", ns_uri, XmlConvert.ToString(m_dis_ctvt.ToArgb))
        wrt.WriteAttributeString("dis_ctve", ns_uri, XmlConvert.ToString(m_dis_ctve.ToArgb))
        wrt.WriteAttributeString("dis_ctpn", ns_uri, XmlConvert.ToString(m_dis_ctpn.ToArgb))
        wrt.WriteAttributeString("dis_csnp", ns_uri, XmlConvert.ToString(m_dis_csnp.ToArgb))
        wrt.WriteAttributeString("dis_csnt", ns_uri, XmlConvert.ToString(m_dis_csnt.ToArgb))
        wrt.WriteAttributeString("dis_cqqc", ns_uri, XmlConvert.ToString(m_dis_cqqc.ToArgb))
        wrt.WriteAttributeString("dis_cqfs", ns_uri, XmlConvert.ToString(m_dis_cqfs.ToArgb))
        wrt.WriteAttributeString("dis_cqpn", ns_uri, XmlConvert.ToString(m_dis_cqpn.ToArgb))
        ' Single and Double values use XmlConvert, which formats them independently of the current
        ' culture.
        wrt.WriteAttributeString("dis_stcd", ns_uri, XmlConvert.ToString(m_dis_stcd))
        wrt.WriteAttributeString("dis_st1dv", ns_uri, XmlConvert.ToString(m_dis_st1dv))
        wrt.WriteAttributeString("dis_st2dv", ns_uri, XmlConvert.ToString(m_dis_st2dv))
        ' These three flags are written as dis_qndg, dis_qddg and dis_ddte, names that differ from
        ' the field names; the reader accepts both spellings.
        wrt.WriteAttributeString("dis_qndg", ns_uri, XmlConvert.ToString(m_dis_dgqv))
        wrt.WriteAttributeString("dis_qddg", ns_uri, XmlConvert.ToString(m_dis_dgqz))
        wrt.WriteAttributeString("dis_ddte", ns_uri, XmlConvert.ToString(m_dis_dgtv))
        wrt.WriteAttributeString("dis_dgt0", ns_uri, XmlConvert.ToString(m_dis_dgt0))
        wrt.WriteAttributeString("dis_dgs0", ns_uri, XmlConvert.ToString(m_dis_dgs0))
        wrt.WriteAttributeString("dis_dgc0", ns_uri, XmlConvert.ToString(m_dis_dgc0))
        wrt.WriteAttributeString("dis_atti", ns_uri, XmlConvert.ToString(m_dis_atti))
        wrt.WriteAttributeString("dis_atno", ns_uri, XmlConvert.ToString(m_dis_atno))
        wrt.WriteAttributeString("dis_atpi", ns_uri, XmlConvert.ToString(m_dis_atpi))
        wrt.WriteAttributeString("dis_atmp", ns_uri, XmlConvert.ToString(m_dis_atmp))
        wrt.WriteAttributeString("dis_ignc", ns_uri, XmlConvert.ToString(m_dis_ignc))
        wrt.WriteAttributeString("dis_igcd", ns_uri, XmlConvert.ToString(m_dis_igcd.ToArgb))
        wrt.WriteAttributeString("dis_dpct", ns_uri, XmlConvert.ToString(m_dis_dpct))
        wrt.WriteAttributeString("dis_dpcs", ns_uri, XmlConvert.ToString(m_dis_dpcs))
        wrt.WriteAttributeString("dis_dpcp", ns_uri, XmlConvert.ToString(m_dis_dpcp.ToArgb))
        wrt.WriteAttributeString("dis_dpcm", ns_uri, XmlConvert.ToString(m_dis_dpcm.ToArgb))
        wrt.WriteAttributeString("dis_clqu", ns_uri, XmlConvert.ToString(m_dis_clqu))
        wrt.WriteAttributeString("dis_clst", ns_uri, XmlConvert.ToString(m_dis_clst))
        wrt.WriteAttributeString("dis_clds", ns_uri, XmlConvert.ToString(m_dis_clds))
        wrt.WriteAttributeString("dis_clde", ns_uri, XmlConvert.ToString(m_dis_clde))
        wrt.WriteAttributeString("dis_clte", ns_uri, XmlConvert.ToString(m_dis_clte))
        wrt.WriteAttributeString("dis_cldp", ns_uri, XmlConvert.ToString(m_dis_cldp))
        wrt.WriteAttributeString("dis_clcd", ns_uri, XmlConvert.ToString(m_dis_clcd))
        wrt.WriteAttributeString("dis_cles", ns_uri, XmlConvert.ToString(m_dis_cles))
        ' The spacing is written under the attribute name cal_dzmin, and the reader maps that same
        ' name back to the spacing field, so the two names must change together.
        wrt.WriteAttributeString("cal_dzmin", ns_uri, XmlConvert.ToString(m_cal_dzmax))

        ' Nested content from c comes after all attributes, since attributes cannot follow child
        ' content in XmlWriter.
        c.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()

    End Sub

    ''' <summary>
    ''' Expects the reader on the element start; attributes overwrite fields as they are found, then
    ''' the first child element, if any, is passed to c.
    ''' </summary>
    Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String, ByVal c As Campi)

        Dim a0 As Integer

        ' The local name is compared, so any namespace prefix on the element is accepted.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "ModCarTerOpzioni" Then Throw New ErrXmlConvNomeElementoException("ModCarTerOpzioni", rdr.LocalName)

        ' The version check depends on attribute order: the version must be first.
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("ModCarTerOpzioni", "versione")
        ' Only the exact string "1.0" is accepted; any other version raises an exception before
        ' any field is changed.
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("ModCarTerOpzioni", rdr.Value)

        ' Unknown attributes fall through the Select and are ignored, and fields with no matching
        ' attribute keep their current value; a malformed number or boolean makes XmlConvert
        ' throw, leaving earlier attributes already applied.
        Do While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "dis_cgf0"
                    ' The integer is read back through FromArgb, reversing the ToArgb written on
                    ' output, for example -1 gives opaque white.
                    m_dis_cgf0 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cgf1"
                    m_dis_cgf1 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cbti"
                    m_dis_cbti = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_csti"
                    m_dis_csti = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cte0"
                    m_dis_cte0 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cte1"
                    m_dis_cte1 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cte2"
                    m_dis_cte2 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cte3"
                    m_dis_cte3 = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cbod"
                    m_dis_cbod = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_csfd"
                    m_dis_csfd = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_ctvt"
                    m_dis_ctvt = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_ctve"
                    m_dis_ctve = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_ctpn"
                    m_dis_ctpn = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_csnp"
                    m_dis_csnp = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_csnt"
                    m_dis_csnt = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cqqc"
                    m_dis_cqqc = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cqfs"
                    m_dis_cqfs = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_cqpn"
                    m_dis_cqpn = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_stcd"
                    m_dis_stcd = XmlConvert.ToSingle(rdr.Value)
                Case "dis_st1dv"
                    m_dis_st1dv = XmlConvert.ToSingle(rdr.Value)
                Case "dis_st2dv"
                    m_dis_st2dv = XmlConvert.ToSingle(rdr.Value)
                ' Both the field-style name and the name the writer emits are accepted for each of
                ' these three flags.
                Case "dis_dgqv", "dis_qndg"
                    m_dis_dgqv = XmlConvert.ToBoolean(rdr.Value)
                Case "dis_dgqz", "dis_qddg"
                    m_dis_dgqz = XmlConvert.ToBoolean(rdr.Value)
                Case "dis_dgtv", "dis_ddte"
                    m_dis_dgtv = XmlConvert.ToBoolean(rdr.Value)
                Case "dis_dgt0"
                    m_dis_dgt0 = XmlConvert.ToBoolean(rdr.Value)
                Case "dis_dgs0"
                    m_dis_dgs0 = XmlConvert.ToBoolean(rdr.Value)
                Case "dis_dgc0"
                    m_dis_dgc0 = XmlConvert.ToBoolean(rdr.Value)
                Case "dis_atti"
                    m_dis_atti = XmlConvert.ToSingle(rdr.Value)
                Case "dis_atno"
                    m_dis_atno = XmlConvert.ToSingle(rdr.Value)
                Case "dis_atpi"
                    m_dis_atpi = XmlConvert.ToSingle(rdr.Value)
                Case "dis_atmp"
                    m_dis_atmp = XmlConvert.ToSingle(rdr.Value)
                Case "dis_ignc"
                    m_dis_ignc = XmlConvert.ToInt32(rdr.Value)
                Case "dis_igcd"
                    m_dis_igcd = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_dpct"
                    m_dis_dpct = XmlConvert.ToSingle(rdr.Value)
                Case "dis_dpcs"
                    m_dis_dpcs = XmlConvert.ToSingle(rdr.Value)
                Case "dis_dpcp"
                    m_dis_dpcp = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_dpcm"
                    m_dis_dpcm = Color.FromArgb(XmlConvert.ToInt32(rdr.Value))
                Case "dis_clqu"
                    m_dis_clqu = XmlConvert.ToDouble(rdr.Value)
                Case "dis_clst"
                    m_dis_clst = XmlConvert.ToDouble(rdr.Value)
                Case "dis_clds"
                    m_dis_clds = XmlConvert.ToDouble(rdr.Value)
                Case "dis_clde"
                    m_dis_clde = XmlConvert.ToDouble(rdr.Value)
                Case "dis_clte"
                    m_dis_clte = XmlConvert.ToDouble(rdr.Value)
                Case "dis_cldp"
                    m_dis_cldp = XmlConvert.ToDouble(rdr.Value)
                Case "dis_clcd"
                    m_dis_clcd = XmlConvert.ToDouble(rdr.Value)
                Case "dis_cles"
                    m_dis_cles = XmlConvert.ToDouble(rdr.Value)
                ' The attribute named cal_dzmin fills the spacing field, matching the name the
                ' writer uses.
                Case "cal_dzmin"
                    m_cal_dzmax = XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop

        ' Returns from the attributes to the element node so its depth can be taken as the
        ' reference level a0.
        rdr.MoveToElement()
        a0 = rdr.Depth
        ' Moves to the first node after the start tag: a child if there is one, otherwise whatever
        ' follows the element.
        rdr.Read()

        ' A depth not greater than a0 means the element was empty, so c is left untouched.
        If rdr.Depth <= a0 Then Exit Sub
        Do
            ' Non-element nodes such as whitespace or comments are skipped; only the first child
            ' element is handed to c, and XmlEsciDaElemento then gets a0 before the method
            ' returns.
            If rdr.NodeType = XmlNodeType.Element Then
                c.ConvertiDaXml(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, a0)
                Exit Sub
            End If
            rdr.Read()
        Loop While rdr.Depth > a0

    End Sub

    ''' <summary>
    ''' Equal only when the base comparison succeeds and every field declared here matches.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean

        Dim o As ModCarTerOpzioni

        ' The base comparison runs first, so any difference in base state makes the result False
        ' before this class's fields are looked at.
        If Not (MyBase.Equals(obj)) Then Return False

        If obj Is Nothing Then Return False
        ' Any object of another type is unequal even when the base comparison passed.
        If Not TypeOf obj Is ModCarTerOpzioni Then Return False
        o = DirectCast(obj, ModCarTerOpzioni)

        ' Colours compare by ARGB value, so a named colour such as Color.Black equals the same
        ' colour rebuilt by FromArgb from XML, which a plain Color comparison would treat as
        ' different.
        If m_dis_cgf0.ToArgb <> o.m_dis_cgf0.ToArgb Then Return False
        If m_dis_cgf1.ToArgb <> o.m_dis_cgf1.ToArgb Then Return False
        If m_dis_cbti.ToArgb <> o.m_dis_cbti.ToArgb Then Return False
        If m_dis_csti.ToArgb <> o.m_dis_csti.ToArgb Then Return False
        If m_dis_cte0.ToArgb <> o.m_dis_cte0.ToArgb Then Return False
        If m_dis_cte1.ToArgb <> o.m_dis_cte1.ToArgb Then Return False
        If m_dis_cte2.ToArgb <> o.m_dis_cte2.ToArgb Then Return False
        If m_dis_cte3.ToArgb <> o.m_dis_cte3.ToArgb Then Return False
        If m_dis_cbod.ToArgb <> o.m_dis_cbod.ToArgb Then Return False
        If m_dis_csfd.ToArgb <> o.m_dis_csfd.ToArgb Then Return False
        If m_dis_ctvt.ToArgb <> o.m_dis_ctvt.ToArgb Then Return False
        If m_dis_ctve.ToArgb <> o.m_dis_ctve.ToArgb Then Return False
        If m_dis_ctpn.ToArgb <> o.m_dis_ctpn.ToArgb Then Return False
        If m_dis_csnp.ToArgb <> o.m_dis_csnp.ToArgb Then Return False
        If m_dis_csnt.ToArgb <> o.m_dis_csnt.ToArgb Then Return False
        If m_dis_cqqc.ToArgb <> o.m_dis_cqqc.ToArgb Then Return False
        If m_dis_cqfs.ToArgb <> o.m_dis_cqfs.ToArgb Then Return False
        If m_dis_cqpn.ToArgb <> o.m_dis_cqpn.ToArgb Then Return False
        ' Single and Double fields compare exactly, so 0.1 set as a Double literal on one side and
        ' 0.1 after a Single round trip on the other can differ.
        If m_dis_stcd <> o.m_dis_stcd Then Return False
        If m_dis_st1dv <> o.m_dis_st1dv Then Return False
        If m_dis_st2dv <> o.m_dis_st2dv Then Return False
        If m_dis_dgqv <> o.m_dis_dgqv Then Return False
        If m_dis_dgqz <> o.m_dis_dgqz Then Return False
        If m_dis_dgtv <> o.m_dis_dgtv Then Return False
        If m_dis_dgt0 <> o.m_dis_dgt0 Then Return False
        If m_dis_dgs0 <> o.m_dis_dgs0 Then Return False
        If m_dis_dgc0 <> o.m_dis_dgc0 Then Return False
        If m_dis_atti <> o.m_dis_atti Then Return False
        If m_dis_atno <> o.m_dis_atno Then Return False
        If m_dis_atpi <> o.m_dis_atpi Then Return False
        If m_dis_atmp <> o.m_dis_atmp Then Return False
        If m_dis_ignc <> o.m_dis_ignc Then Return False
        If m_dis_igcd.ToArgb <> o.m_dis_igcd.ToArgb Then Return False
        If m_dis_dpct <> o.m_dis_dpct Then Return False
        If m_dis_dpcs <> o.m_dis_dpcs Then Return False
        If m_dis_dpcp.ToArgb <> o.m_dis_dpcp.ToArgb Then Return False
        If m_dis_dpcm.ToArgb <> o.m_dis_dpcm.ToArgb Then Return False
        If m_dis_clqu <> o.m_dis_clqu Then Return False
        If m_dis_clst <> o.m_dis_clst Then Return False
        If m_dis_clds <> o.m_dis_clds Then Return False
        If m_dis_clde <> o.m_dis_clde Then Return False
        If m_dis_clte <> o.m_dis_clte Then Return False
        If m_dis_cldp <> o.m_dis_cldp Then Return False
        If m_dis_clcd <> o.m_dis_clcd Then Return False
        If m_dis_cles <> o.m_dis_cles Then Return False
        ' Spacing is compared last; reaching the line below means every field matched.
        If m_cal_dzmax <> o.m_cal_dzmax Then Return False

        Return True
    End Function

End Class
