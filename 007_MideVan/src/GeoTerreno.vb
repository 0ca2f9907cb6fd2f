' Holds the geotechnical data of one soil or rock layer as pairs of a value and a Boolean
' "defined" flag, so callers can tell data that was really entered from leftover defaults. Setting
' a value through its property raises its flag, while the matching ...Def property lets a caller
' clear or force the flag without touching the value. Cohesion, friction angle, undrained shear
' strength and uniaxial compressive strength are arrays with one value per index, summarised by
' the mean, minimum and maximum functions. Data moves to and from a CtlStrato through the two copy
' methods and is checked by Controlla. It is written to and read back from one XML element whose
' attributes and child elements must keep the same order on both sides.
Imports System.Xml

''' <summary>
''' Dati geotecnici di un terreno.
''' </summary>
<Serializable()> _
Partial Public NotInheritable Class GeoTerreno
    Implements ICloneable
    Implements IErrAutoDiagnosi
    Implements IXmlConvertibile

    '------ NOTE DI IMPLEMENTAZIONE ---------------------

    ' La classe ha i soli membri "letterali" (ad esclusione dei possibili array)

    '----------------------------------------------------


    Sub New()
        '
        ' *** Da Modif 15.0.5 ***
        ' (ora stavano inizializzati a Nothing)
        '
        ReDim m_c(0)
        ' Each array is created with one element holding 0.0, so a new object has length 1, not 0.
        ' The summary functions therefore return that 0.0, and CoeNumero reports 1. The arrays
        ' must exist before ImpostaPredefinito runs, because the Def, Numero and summary members
        ' all read their Length.
        ReDim m_fi(0)
        ReDim m_su(0)
        ReDim m_qum(0)

        '
        ' Imposta il valore predefinito
        '
        Me.ImpostaPredefinito()
    End Sub

    ''' <summary>
    ''' Imposta i valori predefiniti: terreno senza nome e nessun dato definito (come GeoFluido).
    ''' </summary>
    Private Sub ImpostaPredefinito()
        ' Only the name, description, type and OCR values are reset here. Every other value,
        ' including the four arrays and their contents, keeps what it held and is only marked
        ' undefined. CopiaDatiDaCtl relies on this to clear all flags before copying.
        m_nome = "Terreno"
        m_desc = String.Empty
        m_tip = Geo.TipoTerreno.Terreno
        m_nome_def = False
        m_desc_def = False
        m_tip_def = False
        m_cla_def = False
        m_clr_def = False
        m_c_def = False
        m_fi_def = False
        m_su_def = False
        m_qum_def = False
        m_gd_def = False
        m_gt_def = False
        m_ocr_def = False
        ' Terreno normalmente consolidato: i modelli rifiutano un OCR minore di 1.
        m_ocr = 1.0
        m_e_def = False
        m_emin_def = False
        m_emax_def = False
        m_dr_def = False
        m_d50_def = False
        m_fc_def = False
        m_kid_def = False
        m_ws_def = False
        m_wp_def = False
        m_wl_def = False
        m_mode1_def = False
        m_modg1_def = False
        m_conu1_def = False
        m_modeu_def = False
        m_modgu_def = False
        m_rqd_def = False
        m_ves_def = False
        m_liq_def = False
        m_mvmc_def = False
        m_mv0mv_def = False
        m_mv1rr_def = False
        m_mv1cr_def = False
        m_mv2cr_def = False
        m_mv2cc_def = False
        m_k0mc_def = False
        m_k00k0_def = False
        m_k01a_def = False
        m_k02a_def = False
    End Sub

    '------ Proprieta' pubbliche ------------------------

    ''' <summary>
    ''' Nome identificativo del tipo di terreno.
    ''' </summary>
    Public Property Nome() As String
        Get
            Return m_nome
        End Get
        Set(ByVal value As String)
            m_nome = value
            ' Assigning a name marks it defined even if the text is empty; Controlla then reports
            ' a defined empty name as an error.
            m_nome_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property NomeDef() As Boolean
        Get
            Return m_nome_def
        End Get
        Set(ByVal value As Boolean)
            ' Writing the flag directly never changes the stored name. Clearing it leaves the old
            ' text in place, where Equals and ConvertiInXml still see it.
            m_nome_def = value
        End Set
    End Property

    ''' <summary>
    ''' Descrizione del tipo di terreno.
    ''' </summary>
    Public Property Descrizione() As String
        Get
            Return m_desc
        End Get
        Set(ByVal value As String)
            m_desc = value
            ' As with the name, the flag is raised whatever text is assigned, String.Empty
            ' included.
            m_desc_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property DescrizioneDef() As Boolean
        Get
            Return m_desc_def
        End Get
        Set(ByVal value As Boolean)
            m_desc_def = value
        End Set
    End Property

    ''' <summary>
    ''' Tipo del terreno.
    ''' </summary>
    Public Property Tipo() As TipoTerreno
        Get
            Return m_tip
        End Get
        Set(ByVal value As TipoTerreno)
            m_tip = value
            ' Raising this flag is what makes CopiaDatiInCtl copy the type together with both
            ' class objects.
            m_tip_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property TipoDef() As Boolean
        Get
            Return m_tip_def
        End Get
        Set(ByVal value As Boolean)
            m_tip_def = value
        End Set
    End Property

    ''' <summary>
    ''' Specifica della classe di terreni sciolti.
    ''' </summary>
    Public Property ClasseTerreno() As GeoClasseTerreno
        Get
            Return m_cla
        End Get
        Set(ByVal value As GeoClasseTerreno)
            m_cla = value
            ' CopiaDatiDaCtl calls this setter when the source type is Terreno, so in that path
            ' the flag marks which class object holds real data.
            m_cla_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property ClasseTerrenoDef() As Boolean
        Get
            Return m_cla_def
        End Get
        Set(ByVal value As Boolean)
            m_cla_def = value
        End Set
    End Property

    ''' <summary>
    ''' Specifica della classe di ammassi rocciosi.
    ''' </summary>
    Public Property ClasseRoccia() As GeoClasseRoccia
        Get
            Return m_clr
        End Get
        Set(ByVal value As GeoClasseRoccia)
            m_clr = value
            ' Set by CopiaDatiDaCtl for a Roccia layer. For other types the rock class keeps its
            ' previous content with the flag False.
            m_clr_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property ClasseRocciaDef() As Boolean
        Get
            Return m_clr_def
        End Get
        Set(ByVal value As Boolean)
            m_clr_def = value
        End Set
    End Property

    ''' <summary>
    ''' Coesione efficace alla i-esima imbozzatura.
    ''' </summary>
    Default Public Property Coe(ByVal i As Integer) As Double
        Get
            ' This is the default property, so an instance can be indexed directly, as in t(2).
            ' The index is passed straight to the array, so any index outside 0 to CoeNumero - 1
            ' throws IndexOutOfRangeException. The array is never grown on write; resize it
            ' through CoeNumero first.
            Return m_c(i)
        End Get
        Set(ByVal value As Double)
            m_c(i) = value
            ' Writing any single element marks the whole cohesion series as defined.
            m_c_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property CoeDef() As Boolean
        Get
            ' The length test makes an emptied array read as undefined even while the flag is set,
            ' for example after CoeNumero = 0. Controlla and Equals read the raw flag, not this
            ' property.
            Return m_c_def AndAlso m_c.Length > 0
        End Get
        Set(ByVal value As Boolean)
            m_c_def = value
        End Set
    End Property
    ''' <summary>
    ''' Numero di valori di coesione memorizzati.
    ''' </summary>
    Public Property CoeNumero() As Integer
        Get
            Return m_c.Length
        End Get
        Set(ByVal value As Integer)
            ' Resizes to exactly value elements. Growing from 1 to 4 passes 3 to
            ' ArrayAggiungiCodaN; shrinking from 5 to 2 passes 3 and 2 to ArrayEliminaN; an equal
            ' length does nothing. Neither branch changes the cohesion flag.
            If m_c.Length < value Then
                m_c = ArrayAggiungiCodaN(m_c, value - m_c.Length)
            ElseIf m_c.Length > value Then
                m_c = ArrayEliminaN(m_c, m_c.Length - value, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Angolo di resistenza al taglio dell'i-esima imbozzatura in gradi.
    ''' </summary>
    Public Property Fi(ByVal i As Integer) As Double
        Get
            ' Same indexing rule as Coe: the index goes straight to the array and is valid only
            ' from 0 to FiNumero - 1. Unlike Coe, this is not the default property, so it must be
            ' named.
            Return m_fi(i)
        End Get
        Set(ByVal Value As Double)
            m_fi(i) = Value
            m_fi_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property FiDef() As Boolean
        Get
            ' Defined only with the flag set and at least one element, matching CoeDef.
            Return m_fi_def AndAlso m_fi.Length > 0
        End Get
        Set(ByVal value As Boolean)
            m_fi_def = value
        End Set
    End Property
    ''' <summary>
    ''' Numero di valori di angolo di resistenza al taglio memorizzati.
    ''' </summary>
    Public Property FiNumero() As Integer
        Get
            Return m_fi.Length
        End Get
        Set(ByVal value As Integer)
            ' Resizes like CoeNumero. Keeping CoeNumero and FiNumero equal avoids the count
            ' mismatch that Controlla reports when both series are defined.
            If m_fi.Length < value Then
                m_fi = ArrayAggiungiCodaN(m_fi, value - m_fi.Length)
            ElseIf m_fi.Length > value Then
                m_fi = ArrayEliminaN(m_fi, m_fi.Length - value, value)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Resistenza al taglio non drenato dell'i-esima imbozzatura.
    ''' </summary>
    Public Property Su(ByVal i As Integer) As Double
        Get
            ' Indexed the same way as Coe and Fi; a write raises the flag for the whole undrained
            ' strength series.
            Return m_su(i)
        End Get
        Set(ByVal Value As Double)
            m_su(i) = Value
            m_su_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property SuDef() As Boolean
        Get
            ' Same rule as CoeDef: a flag set on an empty array still reads as False here.
            Return m_su_def AndAlso m_su.Length > 0
        End Get
        Set(ByVal value As Boolean)
            m_su_def = value
        End Set
    End Property
    ''' <summary>
    ''' Numero di valori di resistenza al taglio non drenato memorizzati.
    ''' </summary>
    Public Property SuNumero() As Integer
        Get
            Return m_su.Length
        End Get
        Set(ByVal value As Integer)
            ' Same grow or shrink rule as CoeNumero; for example, going from 2 to 5 adds 3
            ' elements at the end.
            If m_su.Length < value Then
                m_su = ArrayAggiungiCodaN(m_su, value - m_su.Length)
            ElseIf m_su.Length > value Then
                m_su = ArrayEliminaN(m_su, m_su.Length - value, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Resistenza a compressione uniassiale dell'i-esima imbozzatura.
    ''' </summary>
    Public Property Qu(ByVal i As Integer) As Double
        Get
            ' Backed by m_qum. Writing any element raises the flag for the whole compressive
            ' strength series.
            Return m_qum(i)
        End Get
        Set(ByVal Value As Double)
            m_qum(i) = Value
            m_qum_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property QuDef() As Boolean
        Get
            Return m_qum_def AndAlso m_qum.Length > 0
        End Get
        Set(ByVal value As Boolean)
            m_qum_def = value
        End Set
    End Property
    ''' <summary>
    ''' Numero di valori di resistenza a compressione uniassiale memorizzati.
    ''' </summary>
    Public Property QuNumero() As Integer
        Get
            Return m_qum.Length
        End Get
        Set(ByVal value As Integer)
            ' Resizes the compressive strength series with the same helpers and counts as
            ' CoeNumero.
            If m_qum.Length < value Then
                m_qum = ArrayAggiungiCodaN(m_qum, value - m_qum.Length)
            ElseIf m_qum.Length > value Then
                m_qum = ArrayEliminaN(m_qum, m_qum.Length - value, value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Grado di preconsolidazione (rapporto di sovraconsolidazione).
    ''' </summary>
    Public Property OCR() As Double
        Get
            ' Holds 1.0 after ImpostaPredefinito, so reading OCR before it is set yields a
            ' normally consolidated value. Controlla rejects values below 1.0 only while the flag
            ' is set.
            Return m_ocr
        End Get
        Set(ByVal value As Double)
            m_ocr = value
            m_ocr_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property OCRDef() As Boolean
        Get
            Return m_ocr_def
        End Get
        Set(ByVal value As Boolean)
            m_ocr_def = value
        End Set
    End Property

    ''' <summary>
    ''' Indice dei vuoti.
    ''' </summary>
    Public Property e() As Double
        Get
            ' Void ratio, read by DrDaIndici together with eMin and eMax. None of the three is
            ' exchanged with CtlStrato, so they are set only through these properties or from XML.
            Return m_e
        End Get
        Set(ByVal value As Double)
            m_e = value
            m_e_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property eDef() As Boolean
        Get
            Return m_e_def
        End Get
        Set(ByVal value As Boolean)
            m_e_def = value
        End Set
    End Property

    ''' <summary>
    ''' Indice dei vuoti minimo.
    ''' </summary>
    Public Property eMin() As Double
        Get
            Return m_emin
        End Get
        Set(ByVal value As Double)
            m_emin = value
            m_emin_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property eMinDef() As Boolean
        Get
            Return m_emin_def
        End Get
        Set(ByVal value As Boolean)
            m_emin_def = value
        End Set
    End Property

    ''' <summary>
    ''' Indice dei vuoti massimo.
    ''' </summary>
    Public Property eMax() As Double
        Get
            Return m_emax
        End Get
        Set(ByVal value As Double)
            m_emax = value
            m_emax_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property eMaxDef() As Boolean
        Get
            Return m_emax_def
        End Get
        Set(ByVal value As Boolean)
            m_emax_def = value
        End Set
    End Property

    ''' <summary>
    ''' Densita' relativa in percentuale.
    ''' </summary>
    Public Property Dr() As Double
        Get
            ' Percent value, which Controlla accepts from 0 to 100. ConvertiDaXml falls back to 50
            ' with the flag False when the attribute is absent.
            Return m_dr
        End Get
        Set(ByVal value As Double)
            m_dr = value
            m_dr_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property DrDef() As Boolean
        Get
            Return m_dr_def
        End Get
        Set(ByVal value As Boolean)
            m_dr_def = value
        End Set
    End Property

    ''' <summary>
    ''' Diametro al 50% di passante.
    ''' </summary>
    Public Property D50() As Double
        Get
            ' ConvertiDaXml falls back to 0.03 with the flag False when the attribute is absent.
            ' Controlla rejects only negative values.
            Return m_d50
        End Get
        Set(ByVal value As Double)
            m_d50 = value
            m_d50_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property D50Def() As Boolean
        Get
            Return m_d50_def
        End Get
        Set(ByVal value As Boolean)
            m_d50_def = value
        End Set
    End Property

    ''' <summary>
    ''' Frazione fine.
    ''' </summary>
    Public Property FC() As Double
        Get
            ' Percent of fines, which Controlla accepts from 0 to 100. ConvertiDaXml falls back to
            ' 5 with the flag False when the attribute is absent.
            Return m_fc
        End Get
        Set(ByVal value As Double)
            m_fc = value
            m_fc_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property FCDef() As Boolean
        Get
            Return m_fc_def
        End Get
        Set(ByVal value As Boolean)
            m_fc_def = value
        End Set
    End Property

    ''' <summary>
    ''' Coefficiente di conducibilita' idraulica.
    ''' </summary>
    Public Property Kid() As Double
        Get
            ' Controlla rejects only negative values, so zero is accepted.
            Return m_kid
        End Get
        Set(ByVal value As Double)
            m_kid = value
            m_kid_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property KidDef() As Boolean
        Get
            Return m_kid_def
        End Get
        Set(ByVal value As Boolean)
            m_kid_def = value
        End Set
    End Property

    ''' <summary>
    ''' Limite di ritiro o semisolido.
    ''' </summary>
    Public Property Ws() As Double
        Get
            ' Unlike Wp and Wl, this limit is not exchanged with CtlStrato and is not used by
            ' PiDaLimiti.
            Return m_ws
        End Get
        Set(ByVal value As Double)
            m_ws = value
            m_ws_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property WsDef() As Boolean
        Get
            Return m_ws_def
        End Get
        Set(ByVal value As Boolean)
            m_ws_def = value
        End Set
    End Property

    ''' <summary>
    ''' Limite di plasticita' o rotolamento.
    ''' </summary>
    Public Property Wp() As Double
        Get
            ' Read together with Wl by PiDaLimiti, which uses the stored values even when their
            ' flags are False.
            Return m_wp
        End Get
        Set(ByVal value As Double)
            m_wp = value
            m_wp_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property WpDef() As Boolean
        Get
            Return m_wp_def
        End Get
        Set(ByVal value As Boolean)
            m_wp_def = value
        End Set
    End Property

    ''' <summary>
    ''' Limite di liquidita' o di fluidita'.
    ''' </summary>
    Public Property Wl() As Double
        Get
            Return m_wl
        End Get
        Set(ByVal value As Double)
            m_wl = value
            m_wl_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property WlDef() As Boolean
        Get
            Return m_wl_def
        End Get
        Set(ByVal value As Boolean)
            m_wl_def = value
        End Set
    End Property

    ''' <summary>
    ''' Peso di volume secco.
    ''' </summary>
    Public Property Gd() As Double
        Get
            ' Controlla rejects only negative values, so a zero unit weight passes.
            Return m_gd
        End Get
        Set(ByVal value As Double)
            m_gd = value
            m_gd_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property GdDef() As Boolean
        Get
            Return m_gd_def
        End Get
        Set(ByVal value As Boolean)
            m_gd_def = value
        End Set
    End Property

    ''' <summary>
    ''' Peso di volume totale (saturo).
    ''' </summary>
    Public Property Gt() As Double
        Get
            ' Copied to and from CtlStrato with its flag; Controlla applies the same non-negative
            ' rule as for Gd.
            Return m_gt
        End Get
        Set(ByVal value As Double)
            m_gt = value
            m_gt_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property GtDef() As Boolean
        Get
            Return m_gt_def
        End Get
        Set(ByVal value As Boolean)
            m_gt_def = value
        End Set
    End Property

    ''' <summary>
    ''' Modulo elastico in condizioni drenate.
    ''' </summary>
    Public Property ModE1() As Double
        Get
            Return m_mode1
        End Get
        Set(ByVal value As Double)
            m_mode1 = value
            m_mode1_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property ModE1Def() As Boolean
        Get
            Return m_mode1_def
        End Get
        Set(ByVal value As Boolean)
            m_mode1_def = value
        End Set
    End Property

    ''' <summary>
    ''' Modulo di taglio elastico in condizioni drenate.
    ''' </summary>
    Public Property ModG1() As Double
        Get
            Return m_modg1
        End Get
        Set(ByVal value As Double)
            m_modg1 = value
            m_modg1_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property ModG1Def() As Boolean
        Get
            Return m_modg1_def
        End Get
        Set(ByVal value As Boolean)
            m_modg1_def = value
        End Set
    End Property

    ''' <summary>
    ''' Coefficente di Poisson in condizioni drenate.
    ''' </summary>
    Public Property CoefNu1() As Double
        Get
            ' Controlla checks no range for this value, unlike the moduli around it.
            Return m_conu1
        End Get
        Set(ByVal value As Double)
            m_conu1 = value
            m_conu1_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property CoefNu1Def() As Boolean
        Get
            Return m_conu1_def
        End Get
        Set(ByVal value As Boolean)
            m_conu1_def = value
        End Set
    End Property

    ''' <summary>
    ''' Modulo elastico in condizioni non drenate.
    ''' </summary>
    Public Property ModEu() As Double
        Get
            Return m_modeu
        End Get
        Set(ByVal value As Double)
            m_modeu = value
            m_modeu_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property ModEuDef() As Boolean
        Get
            Return m_modeu_def
        End Get
        Set(ByVal value As Boolean)
            m_modeu_def = value
        End Set
    End Property

    ''' <summary>
    ''' Modulo di taglio elastico in condizioni non drenate.
    ''' </summary>
    Public Property ModGu() As Double
        Get
            Return m_modgu
        End Get
        Set(ByVal value As Double)
            m_modgu = value
            m_modgu_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property ModGuDef() As Boolean
        Get
            Return m_modgu_def
        End Get
        Set(ByVal value As Boolean)
            m_modgu_def = value
        End Set
    End Property

    ''' <summary>
    ''' Indice RQD.
    ''' </summary>
    Public Property RQD() As Double
        Get
            ' Controlla accepts RQD only between 0 and 1, so a value entered as a percentage, such
            ' as 75, is reported.
            Return m_rqd
        End Get
        Set(ByVal value As Double)
            m_rqd = value
            m_rqd_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property RQDDef() As Boolean
        Get
            Return m_rqd_def
        End Get
        Set(ByVal value As Boolean)
            m_rqd_def = value
        End Set
    End Property

    ''' <summary>
    ''' Velocita' delle onde di taglio.
    ''' </summary>
    Public Property Vs() As Double
        Get
            ' ConvertiDaXml falls back to 100 with the flag False when the attribute is absent.
            Return m_ves
        End Get
        Set(ByVal value As Double)
            m_ves = value
            m_ves_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property VsDef() As Boolean
        Get
            Return m_ves_def
        End Get
        Set(ByVal value As Boolean)
            m_ves_def = value
        End Set
    End Property

    ''' <summary>
    ''' Stabilisce se possono essere liquefazioni.
    ''' </summary>
    Public Property Liquef() As Boolean
        Get
            ' A Boolean pair like the others: Liquef False with LiquefDef True is a stated "no",
            ' while LiquefDef False means no information.
            Return m_liq
        End Get
        Set(ByVal value As Boolean)
            m_liq = value
            m_liq_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property LiquefDef() As Boolean
        Get
            Return m_liq_def
        End Get
        Set(ByVal value As Boolean)
            m_liq_def = value
        End Set
    End Property

    ''' <summary>
    ''' Relazione per il calcolo di Mv.
    ''' </summary>
    Public Property MvMc() As MCalMv
        Get
            ' Written to XML as its integer value and cast back on reading, so renumbering the
            ' MCalMv members would change the meaning of stored files.
            Return m_mvmc
        End Get
        Set(ByVal value As MCalMv)
            m_mvmc = value
            m_mvmc_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property MvMcDef() As Boolean
        Get
            Return m_mvmc_def
        End Get
        Set(ByVal value As Boolean)
            m_mvmc_def = value
        End Set
    End Property

    ''' <summary>
    ''' Coefficente di compressibilita' per scarichi.
    ''' </summary>
    Public Property Mv0Mv() As Double
        Get
            ' Like the other Mv and K0 values, this is not exchanged with CtlStrato. Controlla
            ' rejects only negative values.
            Return m_mv0mv
        End Get
        Set(ByVal value As Double)
            m_mv0mv = value
            m_mv0mv_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property Mv0MvDef() As Boolean
        Get
            Return m_mv0mv_def
        End Get
        Set(ByVal value As Boolean)
            m_mv0mv_def = value
        End Set
    End Property

    ''' <summary>
    ''' Rapporto di ricompressione per tensioni inferiori alla tensione di imbozzatura.
    ''' </summary>
    Public Property Mv1Rr() As Double
        Get
            Return m_mv1rr
        End Get
        Set(ByVal value As Double)
            m_mv1rr = value
            m_mv1rr_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property Mv1RrDef() As Boolean
        Get
            Return m_mv1rr_def
        End Get
        Set(ByVal value As Boolean)
            m_mv1rr_def = value
        End Set
    End Property

    ''' <summary>
    ''' Rapporto di compressione vergine per tensioni superiori alla tensione di imbozzatura.
    ''' </summary>
    Public Property Mv1Cr() As Double
        Get
            Return m_mv1cr
        End Get
        Set(ByVal value As Double)
            m_mv1cr = value
            m_mv1cr_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property Mv1CrDef() As Boolean
        Get
            Return m_mv1cr_def
        End Get
        Set(ByVal value As Boolean)
            m_mv1cr_def = value
        End Set
    End Property

    ''' <summary>
    ''' Indice di ricompressione per tensioni inferiori alla tensione di imbozzatura.
    ''' </summary>
    Public Property Mv2Cr() As Double
        Get
            Return m_mv2cr
        End Get
        Set(ByVal value As Double)
            m_mv2cr = value
            m_mv2cr_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property Mv2CrDef() As Boolean
        Get
            Return m_mv2cr_def
        End Get
        Set(ByVal value As Boolean)
            m_mv2cr_def = value
        End Set
    End Property

    ''' <summary>
    ''' Indice di compressione vergine per tensioni superiori alla tensione di imbozzatura.
    ''' </summary>
    Public Property Mv2Cc() As Double
        Get
            Return m_mv2cc
        End Get
        Set(ByVal value As Double)
            m_mv2cc = value
            m_mv2cc_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property Mv2CcDef() As Boolean
        Get
            Return m_mv2cc_def
        End Get
        Set(ByVal value As Boolean)
            m_mv2cc_def = value
        End Set
    End Property

    ''' <summary>
    ''' Relazione per il calcolo di k0.
    ''' </summary>
    Public Property K0Mc() As MCalK0
        Get
            ' Stored as an integer in XML, like MvMc. Controlla does not check it.
            Return m_k0mc
        End Get
        Set(ByVal value As MCalK0)
            m_k0mc = value
            m_k0mc_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property K0McDef() As Boolean
        Get
            Return m_k0mc_def
        End Get
        Set(ByVal value As Boolean)
            m_k0mc_def = value
        End Set
    End Property

    ''' <summary>
    ''' Coefficente di spinta a riposo in condizioni normal consolidate.
    ''' </summary>
    Public Property K00K0() As Double
        Get
            ' Not exchanged with CtlStrato. Controlla reports only negative values, as it does for
            ' the two alpha coefficients below.
            Return m_k00k0
        End Get
        Set(ByVal value As Double)
            m_k00k0 = value
            m_k00k0_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property K00K0Def() As Boolean
        Get
            Return m_k00k0_def
        End Get
        Set(ByVal value As Boolean)
            m_k00k0_def = value
        End Set
    End Property

    ''' <summary>
    ''' Coefficente per il calcolo di K0.
    ''' </summary>
    Public Property K01Alfa() As Double
        Get
            Return m_k01a
        End Get
        Set(ByVal value As Double)
            m_k01a = value
            m_k01a_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property K01AlfaDef() As Boolean
        Get
            Return m_k01a_def
        End Get
        Set(ByVal value As Boolean)
            m_k01a_def = value
        End Set
    End Property

    ''' <summary>
    ''' Coefficente per il calcolo di K0.
    ''' </summary>
    Public Property K02Alfa() As Double
        Get
            Return m_k02a
        End Get
        Set(ByVal value As Double)
            m_k02a = value
            m_k02a_def = True
        End Set
    End Property
    ''' <summary>
    ''' True se la proprieta' e' definita.
    ''' </summary>
    Public Property K02AlfaDef() As Boolean
        Get
            Return m_k02a_def
        End Get
        Set(ByVal value As Boolean)
            m_k02a_def = value
        End Set
    End Property

    '------ Metodi pubblici -----------------------------

    ''' <summary>
    ''' Coesione media.
    ''' </summary>
    ''' <returns></returns>
    Public Function CoeMedio() As Double
        Dim res As Double
        Dim i As Integer

        ' Averages all stored cohesion values regardless of the flag. An empty array gives 0.0,
        ' and a single element is returned as is. Otherwise the sum is divided by the count, so
        ' 10, 20 and 30 give 60 / 3 = 20.
        If (m_c.Length <= 0) Then
            Return 0.0
        ElseIf (m_c.Length = 1) Then
            Return m_c(0)
        Else
            res = m_c(0)
            For i = 1 To m_c.Length - 1
                res += m_c(i)
            Next
            res /= m_c.Length
            Return res
        End If
    End Function

    ''' <summary>
    ''' Coesione minima.
    ''' </summary>
    ''' <returns></returns>
    Public Function CoeMinimo() As Double
        ' res holds the index of the current minimum, not a value, hence Integer.
        Dim res As Integer
        Dim i As Integer

        If (m_c.Length <= 0) Then
            Return 0.0
        Else
            ' Starts at index 0 and moves only on a strictly smaller value, so ties keep the first
            ' one: for 5, 3, 3 the index is 1 and the value 3. A single element needs no branch,
            ' because a loop from 1 to 0 does not run.
            res = 0
            For i = 1 To m_c.Length - 1
                If (m_c(res) > m_c(i)) Then
                    res = i
                End If
            Next
            Return m_c(res)
        End If
    End Function

    ''' <summary>
    ''' Coesione massima.
    ''' </summary>
    ''' <returns></returns>
    Public Function CoeMassimo() As Double
        Dim res As Integer
        Dim i As Integer

        If (m_c.Length <= 0) Then
            Return 0.0
        Else
            ' Mirror of CoeMinimo with a strictly greater test. For 4, 9, 9 index 1 is kept and 9
            ' is returned; an empty array gives 0.0.
            res = 0
            For i = 1 To m_c.Length - 1
                If (m_c(res) < m_c(i)) Then
                    res = i
                End If
            Next
            Return m_c(res)
        End If
    End Function

    ''' <summary>
    ''' Angolo di attrito medio.
    ''' </summary>
    ''' <returns></returns>
    Public Function FiMedio() As Double
        Dim res As Double
        Dim i As Integer

        ' Same averaging as CoeMedio, applied to friction angles in degrees; 30 and 34 give 32.
        If (m_fi.Length <= 0) Then
            Return 0.0
        ElseIf (m_fi.Length = 1) Then
            Return m_fi(0)
        Else
            res = m_fi(0)
            For i = 1 To m_fi.Length - 1
                res += m_fi(i)
            Next
            res /= m_fi.Length
            Return res
        End If
    End Function

    ''' <summary>
    ''' Angolo di attrito minimo.
    ''' </summary>
    ''' <returns></returns>
    Public Function FiMinimo() As Double
        Dim res As Integer
        Dim i As Integer

        If (m_fi.Length <= 0) Then
            Return 0.0
        Else
            ' Index-tracking minimum as in CoeMinimo, so the first of equal angles wins; an empty
            ' array returns 0.0.
            res = 0
            For i = 1 To m_fi.Length - 1
                If (m_fi(res) > m_fi(i)) Then
                    res = i
                End If
            Next
            Return m_fi(res)
        End If
    End Function

    ''' <summary>
    ''' Angolo di attrito massimo.
    ''' </summary>
    ''' <returns></returns>
    Public Function FiMassimo() As Double
        Dim res As Integer
        Dim i As Integer

        If (m_fi.Length <= 0) Then
            Return 0.0
        Else
            ' Index-tracking maximum as in CoeMassimo; an empty array returns 0.0.
            res = 0
            For i = 1 To m_fi.Length - 1
                If (m_fi(res) < m_fi(i)) Then
                    res = i
                End If
            Next
            Return m_fi(res)
        End If
    End Function

    ''' <summary>
    ''' Indice di coesione non drenata media.
    ''' </summary>
    ''' <returns></returns>
    Public Function SuMedio() As Double
        Dim res As Double
        Dim i As Integer

        ' Mean of the undrained shear strengths. As with the other series the flag is not
        ' consulted, so after construction this returns the single default 0.0.
        If (m_su.Length <= 0) Then
            Return 0.0
        ElseIf (m_su.Length = 1) Then
            Return m_su(0)
        Else
            res = m_su(0)
            For i = 1 To m_su.Length - 1
                res += m_su(i)
            Next
            res /= m_su.Length
            Return res
        End If
    End Function

    ''' <summary>
    ''' Indice di coesione non drenata minimo.
    ''' </summary>
    ''' <returns></returns>
    Public Function SuMinimo() As Double
        Dim res As Integer
        Dim i As Integer

        If (m_su.Length <= 0) Then
            Return 0.0
        Else
            ' Same minimum search as the other series, with 0.0 for an empty array.
            res = 0
            For i = 1 To m_su.Length - 1
                If (m_su(res) > m_su(i)) Then
                    res = i
                End If
            Next
            Return m_su(res)
        End If
    End Function

    ''' <summary>
    ''' Indice di coesione non drenata massimo.
    ''' </summary>
    ''' <returns></returns>
    Public Function SuMassimo() As Double
        Dim res As Integer
        Dim i As Integer

        If (m_su.Length <= 0) Then
            Return 0.0
        Else
            res = 0
            For i = 1 To m_su.Length - 1
                If (m_su(res) < m_su(i)) Then
                    res = i
                End If
            Next
            Return m_su(res)
        End If
    End Function

    ''' <summary>
    ''' Resistenza a compressione uniassiale media.
    ''' </summary>
    ''' <returns></returns>
    Public Function QuMedio() As Double
        Dim res As Double
        Dim i As Integer

        ' Mean of the uniaxial compressive strengths; 40 and 60 give 50.
        If (m_qum.Length <= 0) Then
            Return 0.0
        ElseIf (m_qum.Length = 1) Then
            Return m_qum(0)
        Else
            res = m_qum(0)
            For i = 1 To m_qum.Length - 1
                res += m_qum(i)
            Next
            res /= m_qum.Length
            Return res
        End If
    End Function

    ''' <summary>
    ''' Resistenza a compressione uniassiale minima.
    ''' </summary>
    ''' <returns></returns>
    Public Function QuMinimo() As Double
        Dim res As Integer
        Dim i As Integer

        If (m_qum.Length <= 0) Then
            Return 0.0
        Else
            ' Same minimum search as CoeMinimo, applied to the compressive strength series.
            res = 0
            For i = 1 To m_qum.Length - 1
                If (m_qum(res) > m_qum(i)) Then
                    res = i
                End If
            Next
            Return m_qum(res)
        End If
    End Function

    ''' <summary>
    ''' Resistenza a compressione uniassiale massima.
    ''' </summary>
    ''' <returns></returns>
    Public Function QuMassimo() As Double
        Dim res As Integer
        Dim i As Integer

        If (m_qum.Length <= 0) Then
            Return 0.0
        Else
            res = 0
            For i = 1 To m_qum.Length - 1
                If (m_qum(res) < m_qum(i)) Then
                    res = i
                End If
            Next
            Return m_qum(res)
        End If
    End Function

    ''' <summary>
    ''' Calcola Dr a partire da e, emin e emax.
    ''' </summary>
    ''' <returns></returns>
    Public Function DrDaIndici() As Double
        ' Passes the raw void ratios in the order e, emax, emin, with no check of their flags.
        ' Callers who need defined data must test eDef, eMaxDef and eMinDef themselves.
        Return DenRelIndici(m_e, m_emax, m_emin)
    End Function

    ''' <summary>
    ''' Calcola Pi a partire da Wl e Wp.
    ''' </summary>
    ''' <returns></returns>
    Public Function PiDaLimiti() As Double
        ' Passes the liquid limit, then the plastic limit, to IndPlAtterberg, again ignoring WlDef
        ' and WpDef.
        Return IndPlAtterberg(m_wl, m_wp)
    End Function

    ''' <summary>
    ''' Copia i dati da un oggetto CtlStrato.
    ''' </summary>
    ''' <param name="st"></param>
    Public Sub CopiaDatiDaCtl(ByVal st As CtlStrato)
        ' Clears every flag first. Any quantity the control does not mark as defined therefore
        ' ends up undefined here, even if a value from earlier data stays stored.
        Me.ImpostaPredefinito()
        ' Nome e descrizione
        If (Not String.IsNullOrEmpty(st.Nome)) Then
            ' An empty or missing name in the control is not copied, so the default "Terreno" set
            ' just above stays, with NomeDef False.
            Me.Nome = st.Nome
        End If
        If (Not String.IsNullOrEmpty(st.Descrizione)) Then
            Me.Descrizione = st.Descrizione
        End If
        ' Tipo e classi
        If st.ClasseDef Then
            ' The type is copied only when the control marks its class as defined. Only the class
            ' object matching the type is copied: Roccia takes ClasseRoccia, Terreno takes
            ' ClasseTerreno, and any other type copies neither.
            Me.Tipo = st.Classe
            If (st.Classe = TipoTerreno.Roccia) Then
                Me.ClasseRoccia = st.ClasseRoccia
            ElseIf (st.Classe = TipoTerreno.Terreno) Then
                Me.ClasseTerreno = st.ClasseTerreno
            End If
        End If
        ' Coesioni e angoli di resistenza al taglio
        If st.CoeDef Then
            ' The control holds a single value, so only index 0 is written. Other elements of a
            ' longer existing array stay as they were and become part of the now defined series.
            Coe(0) = st.Coe
        End If
        If st.FiDef Then
            Fi(0) = st.Fi
        End If
        ' Resistenze a taglio e a compressione
        If st.SuDef Then
            Su(0) = st.Su
        End If
        If st.QuDef Then
            Qu(0) = st.Qu
        End If
        ' Simboli assortiti
        If (st.RQDDef) Then
            ' The remaining quantities follow one pattern: each is copied through its property,
            ' which raises the flag, only when the control flags it. Ws, the void ratios and the
            ' Mv and K0 data are not copied and stay undefined.
            Me.RQD = st.RQD
        End If
        If (st.DrDef) Then
            Me.Dr = st.Dr
        End If
        If (st.D50Def) Then
            Me.D50 = st.D50
        End If
        If (st.FCDef) Then
            Me.FC = st.FC
        End If
        If (st.WlDef) Then
            Me.Wl = st.Wl
        End If
        If (st.WpDef) Then
            Me.Wp = st.Wp
        End If
        If (st.GdDef) Then
            Me.Gd = st.Gd
        End If
        If (st.GtDef) Then
            Me.Gt = st.Gt
        End If
        If (st.OCRDef) Then
            Me.OCR = st.OCR
        End If
        ' Modulo di deformazione
        If (st.ModE1Def) Then
            Me.ModE1 = st.ModE1
        End If
        If (st.ModG1Def) Then
            Me.ModG1 = st.ModG1
        End If
        If (st.CoefNu1Def) Then
            Me.CoefNu1 = st.CoefNu1
        End If
        If (st.ModEuDef) Then
            Me.ModEu = st.ModEu
        End If
        If (st.ModGuDef) Then
            Me.ModGu = st.ModGu
        End If
        ' Coefficienti diversi
        If (st.KidDef) Then
            Me.Kid = st.Kid
        End If
        If (st.VsDef) Then
            Me.Vs = st.Vs
        End If
        If st.LiquefDef Then
            Me.Liquef = st.Liquef
        End If
    End Sub

    ''' <summary>
    ''' Copia i dati in un oggetto CtlStrato.
    ''' </summary>
    ''' <param name="st"></param>
    Public Sub CopiaDatiInCtl(ByVal st As CtlStrato)
        ' The control's geotechnical data are reset before copying, so only the quantities flagged
        ' as defined here end up set on it.
        Call st.ReimpostaDatiGeotecnici()
        ' Nome e descrizione
        If Me.NomeDef Then
            st.Nome = Me.Nome
        End If
        If Me.DescrizioneDef Then
            st.Descrizione = Me.Descrizione
        End If
        ' Tipo e classi
        If Me.TipoDef Then
            ' Unlike CopiaDatiDaCtl, both class objects are passed whatever the type, guarded only
            ' by TipoDef.
            st.Classe = Me.Tipo
            st.ClasseRoccia = Me.ClasseRoccia
            st.ClasseTerreno = Me.ClasseTerreno
        End If
        ' Coesioni e angoli di resistenza al taglio
        If (Me.CoeDef AndAlso Me.CoeNumero > 0) Then
            ' Only the first element of each series is copied. For cohesions 10, 20 and 30 the
            ' control receives 10, not the mean.
            st.Coe = Me.Coe(0)
        End If
        If (Me.FiDef AndAlso Me.FiNumero > 0) Then
            st.Fi = Me.Fi(0)
        End If
        ' Resistenze a taglio e a compressione
        If (Me.SuDef AndAlso Me.SuNumero > 0) Then
            st.Su = Me.Su(0)
        End If
        If (Me.QuDef AndAlso Me.QuNumero > 0) Then
            st.Qu = Me.Qu(0)
        End If
        ' Simboli assortiti
        If (Me.RQDDef) Then
            ' The remaining values are copied one by one, each only when its flag is set here.
            st.RQD = Me.RQD
        End If
        If (Me.DrDef) Then
            st.Dr = Me.Dr
        End If
        If (Me.D50Def) Then
            st.D50 = Me.D50
        End If
        If (Me.FCDef) Then
            st.FC = Me.FC
        End If
        If (Me.WlDef) Then
            st.Wl = Me.Wl
        End If
        If (Me.WpDef) Then
            st.Wp = Me.Wp
        End If
        If (Me.GdDef) Then
            st.Gd = Me.Gd
        End If
        If (Me.GtDef) Then
            st.Gt = Me.Gt
        End If
        If (Me.OCRDef) Then
            st.OCR = Me.OCR
        End If
        ' Modulo di deformazione
        If (Me.ModE1Def) Then
            st.ModE1 = Me.ModE1
        End If
        If (Me.ModG1Def) Then
            st.ModG1 = Me.ModG1
        End If
        If (Me.CoefNu1Def) Then
            st.CoefNu1 = Me.CoefNu1
        End If
        If (Me.ModEuDef) Then
            st.ModEu = Me.ModEu
        End If
        If (Me.ModGuDef) Then
            st.ModGu = Me.ModGu
        End If
        ' Coefficienti diversi
        If (Me.KidDef) Then
            st.Kid = Me.Kid
        End If
        If (Me.VsDef) Then
            st.Vs = Me.Vs
        End If
        If Me.LiquefDef Then
            st.Liquef = Me.Liquef
        End If
    End Sub

    ''' <summary>
    ''' Controllo automatico senza ascoltatori.
    ''' </summary>
    ''' <returns></returns>
    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
        ' Builds an ErrAscoltaEccezione from Nothing and False and delegates to the overload,
        ' which performs all the checks.
        Dim aee As New ErrAscoltaEccezione(Nothing, False)
        Return Controlla(aee)
    End Function

    ''' <summary>
    ''' Controllo automatico.
    ''' </summary>
    ''' <param name="aee">Ascoltatore a cui notificare gli errori riscontrati.</param>
    ''' <returns>Il numero di errori individuati.</returns>
    Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
        ' i indexes the element checks on the four series; n is the value returned at the end.
        Dim i, n As Integer

        ' Nome
        If (m_nome_def) Then
            ' An undefined name is never checked, so the default "Terreno" is never reported. A
            ' defined empty name is reported at Normale level, while every other check below uses
            ' Lieve.
            If (m_nome.Length <= 0) Then
                aee.Errore("Strato senza nome.", Err.LivelloErrore.Normale)
            End If
        End If

        ' Coesione ed angolo di attrito
        If (m_c_def AndAlso m_fi_def) Then
            ' The counts are compared only when both series are defined: 3 cohesions against 2
            ' friction angles give one warning. Each series is still checked element by element
            ' below.
            If (m_c.Length <> m_fi.Length) Then
                aee.Errore("Il numero di dati di coesione efficace e angolo di resistenza al taglio non è uguale", Err.LivelloErrore.Lieve)
            End If
        End If

        ' Controllo della coesione c
        If m_c_def Then
            ' Each negative element is reported separately with lower limit 0, so two negative
            ' cohesions give two reports.
            For i = 0 To m_c.Length - 1
                If (m_c(i) < 0.0) Then
                    aee.ErroreNumeroOltreLimiteInf("Coesione efficace non valida.", m_c(i), 0.0, UMisGrandezza.Pressione, LivelloErrore.Lieve)
                End If
            Next
        End If

        ' Controllo dell'angolo di resistenza al taglio fi
        If m_fi_def Then
            For i = 0 To m_fi.Length - 1
                ' Accepts 0 to 90 degrees inclusive; 95 or -1 is reported with both limits. Or
                ' evaluates both comparisons, which changes nothing here.
                If (m_fi(i) < 0.0 Or m_fi(i) > 90.0) Then
                    aee.ErroreNumeroOltreLimiti("Angolo di resistenza al taglio non valido.", m_fi(i), 0.0, 90.0, UMisGrandezza.AngoloPiano, LivelloErrore.Lieve)
                End If
            Next
        End If

        ' Controllo della resistenza al taglio non drenata
        If m_su_def Then
            For i = 0 To m_su.Length - 1
                If (m_su(i) < 0.0) Then
                    aee.ErroreNumeroOltreLimiteInf("Resistenza al taglio non drenata non valida.", m_su(i), 0.0, UMisGrandezza.Pressione, LivelloErrore.Lieve)
                End If
            Next
        End If

        ' Controllo della resistenza a compressione uniassiale
        If m_qum_def Then
            For i = 0 To m_qum.Length - 1
                If (m_qum(i) < 0.0) Then
                    aee.ErroreNumeroOltreLimiteInf("Resistenza a compressione uniassiale non valida.", m_qum(i), 0.0, UMisGrandezza.Pressione, LivelloErrore.Lieve)
                End If
            Next
        End If

        ' Peso di volume 
        If m_gd_def Then
            ' Both unit weights accept zero; only negative values are reported.
            If (m_gd < 0) Then
                aee.ErroreNumeroOltreLimiteInf("Peso di volume secco non valido.", m_gd, 0.0, UMisGrandezza.PesoDiVolume, LivelloErrore.Lieve)
            End If
        End If
        If m_gt_def Then
            If (m_gt < 0) Then
                aee.ErroreNumeroOltreLimiteInf("Peso di volume saturo non valido.", m_gt, 0.0, UMisGrandezza.PesoDiVolume, LivelloErrore.Lieve)
            End If
        End If

        ' Grado di preconsolidazione
        If m_ocr_def Then
            ' OCR must be at least 1.0, so 0.8 is reported against lower limit 1.0. The default
            ' set by ImpostaPredefinito passes.
            If (m_ocr < 1.0) Then
                aee.ErroreNumeroOltreLimiteInf("Grado di preconsolidazione non valido.", m_ocr, 1.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If

        ' Indici dei vuoti
        If m_e_def Then
            ' Each void ratio is checked alone for sign; no check ties e to eMin or eMax.
            If (m_e < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Indice dei vuoti non valido.", m_e, 0.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If
        If m_emin_def Then
            If (m_emin < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Indice dei vuoti minimo non valido.", m_emin, 0.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If
        If m_emax_def Then
            If (m_emax < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Indice dei vuoti massimo non valido.", m_emax, 0.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If

        ' Densita' relativa
        If m_dr_def Then
            ' Percent range 0 to 100 inclusive. OrElse skips the upper test when the lower one
            ' already fails.
            If (m_dr < 0.0 OrElse m_dr > 100.0) Then
                aee.ErroreNumeroOltreLimiti("Densità relativa non valida.", m_dr, 0.0, 100.0, UMisGrandezza.Lunghezza, LivelloErrore.Lieve)
            End If
        End If

        ' Diametro al 50% di passante
        If m_d50_def Then
            If (m_d50 < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Diametro al 50% di passante non valido.", m_d50, 0.0, UMisGrandezza.Lunghezza, LivelloErrore.Lieve)
            End If
        End If

        ' Frazione di fine
        If m_fc_def Then
            ' Same 0 to 100 rule as the relative density.
            If (m_fc < 0.0 OrElse m_fc > 100.0) Then
                aee.ErroreNumeroOltreLimiti("Frazione di fine non valida.", m_fc, 0.0, 100.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If

        ' Coefficiente di permeabilita'
        If m_kid_def Then
            If (m_kid < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di conducibilità idraulica non valido.", m_kid, 0.0, UMisGrandezza.Velocita, LivelloErrore.Lieve)
            End If
        End If

        ' Limiti di Atterberg
        If m_ws_def Then
            ' Each Atterberg limit is checked alone for sign; their order, such as Wp below Wl, is
            ' not checked.
            If (m_ws < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Limite di ritiro o semisolido non valido.", m_ws, 0.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If

        If m_wp_def Then
            If (m_wp < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Limite di plasticità o rotolamento non valido.", m_wp, 0.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If

        If m_wl_def Then
            If (m_wl < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Limite di liquidità o fluidità non valido.", m_wl, 0.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If

        ' Modulo elastico
        If m_mode1_def Then
            ' The four moduli only need to be non-negative; CoefNu1 has no check in this method.
            If (m_mode1 < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Modulo elastico in condizioni drenate non valido.", m_mode1, 0.0, UMisGrandezza.Pressione, LivelloErrore.Lieve)
            End If
        End If
        If m_modg1_def Then
            If (m_modg1 < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Modulo di taglio in condizioni drenate non valido.", m_modg1, 0.0, UMisGrandezza.Pressione, LivelloErrore.Lieve)
            End If
        End If
        If m_modeu_def Then
            If (m_modeu < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Modulo elastico in condizioni non drenate non valido.", m_modeu, 0.0, UMisGrandezza.Pressione, LivelloErrore.Lieve)
            End If
        End If
        If m_modgu_def Then
            If (m_modgu < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Modulo di taglio in condizioni non drenate non valido.", m_modgu, 0.0, UMisGrandezza.Pressione, LivelloErrore.Lieve)
            End If
        End If

        ' Indice RQD
        If m_rqd_def Then
            ' RQD is taken as a fraction: 0.75 passes, while 75 is reported against limits 0 and
            ' 1.
            If (m_rqd < 0.0 OrElse m_rqd > 1.0) Then
                aee.ErroreNumeroOltreLimiti("Indice RQD non valido.", m_rqd, 0.0, 1.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If

        ' Velocita' delle onde di tagliao
        If m_ves_def Then
            If (m_ves < 0.0) Then
                ' Vs is held in m/s and reported in the internal unit cm/s (as CtlStrato does).
                ' For example, -2 m/s is passed as -200 cm/s.
                aee.ErroreNumeroOltreLimiteInf("Velocità delle onde di talio non valido.", ConvertiVelocita(m_ves, UnitaVelocita.MetroAlSecondo, UnitaVelocita.CentimetroAlSecondo), 0.0, UMisGrandezza.Velocita, LivelloErrore.Lieve)
            End If
        End If

        ' Coeff Mv
        If m_mv0mv_def Then
            ' The compressibility data only need to be non-negative; the method choice MvMc is not
            ' checked.
            If (m_mv0mv < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di compressibilità non valido.", m_mv0mv, 0.0, UMisGrandezza.InversoPressione, LivelloErrore.Lieve)
            End If
        End If
        If m_mv1rr_def Then
            If (m_mv1rr < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Rapporto di ricompressione non valido.", m_mv1rr, 0.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If
        If m_mv1cr_def Then
            If (m_mv1cr < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Rapporto di compressione non valido.", m_mv1cr, 0.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If
        If m_mv2cr_def Then
            If (m_mv2cr < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Indice di ricompressione non valido.", m_mv2cr, 0.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If
        If m_mv2cc_def Then
            If (m_mv2cc < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Indice di compressione non valido.", m_mv2cc, 0.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If

        ' Coeff K0
        If m_k00k0_def Then
            ' The K0 coefficients only need to be non-negative; K0Mc is not checked.
            If (m_k00k0 < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Coefficiente di spinta a riposo non valido.", m_k00k0, 0.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If
        If m_k01a_def Then
            If (m_k01a < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Esponente per spinta a riposo OCR non valido.", m_k01a, 0.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If
        If m_k02a_def Then
            If (m_k02a < 0.0) Then
                aee.ErroreNumeroOltreLimiteInf("Esponente per spinta a riposo OCR non valido.", m_k02a, 0.0, UMisGrandezza.Nessuna, LivelloErrore.Lieve)
            End If
        End If

        ' Fine controllo
        Return n
    End Function

    '-------- Public Shared Operators

    ''' <summary>
    ''' Crea una copia indipendente dell'oggetto chiamante.
    ''' </summary>
    Private Function system_ICloneable_Clone() As Object Implements System.ICloneable.Clone
        ' Returns the typed Clone as Object to satisfy ICloneable.
        Return Me.Clone()
    End Function
    ''' <summary>
    ''' Crea una copia indipendente dell'oggetto chiamante.
    ''' </summary>
    Public Function Clone() As GeoTerreno
        Dim res As GeoTerreno

        ' MemberwiseClone copies every field as it stands, so the two objects would still share
        ' the four arrays. Replacing them with array copies lets the clone be resized or edited
        ' without affecting this object.
        res = DirectCast(MemberwiseClone(), GeoTerreno)
        ' Cloniamo tutti i dati array.
        res.m_c = m_c.Clone
        res.m_fi = m_fi.Clone
        res.m_su = m_su.Clone
        res.m_qum = m_qum.Clone
        ' Fine
        Return res
    End Function

    ''' <summary>
    ''' Determina se due oggetti sono uguali.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim a1 As GeoTerreno
        Dim i As Integer

        ' Nothing, and objects of any other type, are never equal to this object.
        If (obj Is Nothing) Then Return False
        If Not (TypeOf obj Is GeoTerreno) Then Return False

        a1 = DirectCast(obj, GeoTerreno)

        ' Values and flags are compared separately. Two objects with the same defined data still
        ' differ if a value stored behind a False flag differs, such as a leftover name.
        If (Me.m_nome <> a1.m_nome) Then Return False
        If (Me.m_nome_def <> a1.m_nome_def) Then Return False

        If (Me.m_desc <> a1.m_desc) Then Return False
        If (Me.m_desc_def <> a1.m_desc_def) Then Return False

        If (Me.m_tip <> a1.m_tip) Then Return False
        If (Me.m_tip_def <> a1.m_tip_def) Then Return False
        ' The class objects are compared with their own Equals.
        If Not (Me.m_cla.Equals(a1.m_cla)) Then Return False
        If (Me.m_cla_def <> a1.m_cla_def) Then Return False
        If Not (Me.m_clr.Equals(a1.m_clr)) Then Return False
        If (Me.m_clr_def <> a1.m_clr_def) Then Return False

        ' Arrays must match in length and then element by element with Double <>. A NaN element
        ' therefore makes an object unequal even to its own clone.
        If (Me.m_c.Length <> a1.m_c.Length) Then Return False
        For i = 0 To Me.m_c.Length - 1
            If (Me.m_c(i) <> a1.m_c(i)) Then Return False
        Next
        If (Me.m_c_def <> a1.m_c_def) Then Return False
        If (Me.m_fi.Length <> a1.m_fi.Length) Then Return False
        For i = 0 To Me.m_fi.Length - 1
            If (Me.m_fi(i) <> a1.m_fi(i)) Then Return False
        Next
        If (Me.m_fi_def <> a1.m_fi_def) Then Return False
        If (Me.m_su.Length <> a1.m_su.Length) Then Return False
        For i = 0 To Me.m_su.Length - 1
            If (Me.m_su(i) <> a1.m_su(i)) Then Return False
        Next
        If (Me.m_su_def <> a1.m_su_def) Then Return False
        If (Me.m_qum.Length <> a1.m_qum.Length) Then Return False
        For i = 0 To Me.m_qum.Length - 1
            If (Me.m_qum(i) <> a1.m_qum(i)) Then Return False
        Next
        If (Me.m_qum_def <> a1.m_qum_def) Then Return False

        ' From here, every scalar value and its flag are compared in pairs, in the same grouping
        ' as the fields.
        If (Me.m_gd <> a1.m_gd) Then Return False
        If (Me.m_gd_def <> a1.m_gd_def) Then Return False
        If (Me.m_gt <> a1.m_gt) Then Return False
        If (Me.m_gt_def <> a1.m_gt_def) Then Return False

        If (Me.m_ocr <> a1.m_ocr) Then Return False
        If (Me.m_ocr_def <> a1.m_ocr_def) Then Return False

        If (Me.m_e <> a1.m_e) Then Return False
        If (Me.m_e_def <> a1.m_e_def) Then Return False
        If (Me.m_emin <> a1.m_emin) Then Return False
        If (Me.m_emin_def <> a1.m_emin_def) Then Return False
        If (Me.m_emax <> a1.m_emax) Then Return False
        If (Me.m_emax_def <> a1.m_emax_def) Then Return False
        If (Me.m_dr <> a1.m_dr) Then Return False
        If (Me.m_dr_def <> a1.m_dr_def) Then Return False
        If (Me.m_d50 <> a1.m_d50) Then Return False
        If (Me.m_d50_def <> a1.m_d50_def) Then Return False
        If (Me.m_fc <> a1.m_fc) Then Return False
        If (Me.m_fc_def <> a1.m_fc_def) Then Return False
        If (Me.m_kid <> a1.m_kid) Then Return False
        If (Me.m_kid_def <> a1.m_kid_def) Then Return False
        If (Me.m_ws <> a1.m_ws) Then Return False
        If (Me.m_ws_def <> a1.m_ws_def) Then Return False
        If (Me.m_wp <> a1.m_wp) Then Return False
        If (Me.m_wp_def <> a1.m_wp_def) Then Return False
        If (Me.m_wl <> a1.m_wl) Then Return False
        If (Me.m_wl_def <> a1.m_wl_def) Then Return False

        If (Me.m_mode1 <> a1.m_mode1) Then Return False
        If (Me.m_mode1_def <> a1.m_mode1_def) Then Return False
        If (Me.m_modg1 <> a1.m_modg1) Then Return False
        If (Me.m_modg1_def <> a1.m_modg1_def) Then Return False
        If (Me.m_conu1 <> a1.m_conu1) Then Return False
        If (Me.m_conu1_def <> a1.m_conu1_def) Then Return False
        If (Me.m_modeu <> a1.m_modeu) Then Return False
        If (Me.m_modeu_def <> a1.m_modeu_def) Then Return False
        If (Me.m_modgu <> a1.m_modgu) Then Return False
        If (Me.m_modgu_def <> a1.m_modgu_def) Then Return False
        If (Me.m_rqd <> a1.m_rqd) Then Return False
        If (Me.m_rqd_def <> a1.m_rqd_def) Then Return False
        If (Me.m_ves <> a1.m_ves) Then Return False
        If (Me.m_ves_def <> a1.m_ves_def) Then Return False
        If (Me.m_liq <> a1.m_liq) Then Return False
        If (Me.m_liq_def <> a1.m_liq_def) Then Return False

        ' Enum values compare by their underlying integers.
        If (Me.m_mvmc <> a1.m_mvmc) Then Return False
        If (Me.m_mvmc_def <> a1.m_mvmc_def) Then Return False
        If (Me.m_mv0mv <> a1.m_mv0mv) Then Return False
        If (Me.m_mv0mv_def <> a1.m_mv0mv_def) Then Return False
        If (Me.m_mv1rr <> a1.m_mv1rr) Then Return False
        If (Me.m_mv1rr_def <> a1.m_mv1rr_def) Then Return False
        If (Me.m_mv1cr <> a1.m_mv1cr) Then Return False
        If (Me.m_mv1cr_def <> a1.m_mv1cr_def) Then Return False
        If (Me.m_mv2cr <> a1.m_mv2cr) Then Return False
        If (Me.m_mv2cr_def <> a1.m_mv2cr_def) Then Return False
        If (Me.m_mv2cc <> a1.m_mv2cc) Then Return False
        If (Me.m_mv2cc_def <> a1.m_mv2cc_def) Then Return False

        If (Me.m_k0mc <> a1.m_k0mc) Then Return False
        If (Me.m_k0mc_def <> a1.m_k0mc_def) Then Return False
        If (Me.m_k00k0 <> a1.m_k00k0) Then Return False
        If (Me.m_k00k0_def <> a1.m_k00k0_def) Then Return False
        If (Me.m_k01a <> a1.m_k01a) Then Return False
        If (Me.m_k01a_def <> a1.m_k01a_def) Then Return False
        If (Me.m_k02a <> a1.m_k02a) Then Return False
        If (Me.m_k02a_def <> a1.m_k02a_def) Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Determina se due oggetti sono uguali.
    ''' </summary>
    Public Overloads Shared Operator =(ByVal a As GeoTerreno, ByVal b As GeoTerreno) As Boolean
        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False. Is on CObj is a plain reference test, so it does not call this operator again.
        If (CObj(a) Is Nothing) Then Return (CObj(b) Is Nothing)
        ' CObj(b) selects the Equals(Object) override, which returns False for a Nothing b.
        Return (a.Equals(CObj(b)))
    End Operator
    ''' <summary>
    ''' Determina se due oggetti sono diversi.
    ''' </summary>
    Public Overloads Shared Operator <>(ByVal a As GeoTerreno, ByVal b As GeoTerreno) As Boolean
        ' Because this is Not (a = b), two Nothing operands give False here.
        Return Not (a = b)
    End Operator

    '------ Public Shared Methods -----------------------

    ''' <summary>
    ''' Aggiunge al writer i tag xml che rappresentano l'oggetto.
    ''' </summary>
    ''' <param name="wrt"></param>
    ''' <param name="ns_uri"></param>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        ' Writes one GeoTerreno element. Every attribute is qualified with ns_uri, and the
        ' value-flag pairs follow field order.
        wrt.WriteStartElement("GeoTerreno", ns_uri)

        ' versione must be the first attribute, because ConvertiDaXml reads it with
        ' MoveToFirstAttribute and rejects the element otherwise. The value 1.3 tells the reader
        ' to expect the rock class and four arrays as child elements.
        wrt.WriteAttributeString("versione", ns_uri, "1.3") ' *** Modif 15.0.5

        wrt.WriteAttributeString("nome", ns_uri, m_nome)
        wrt.WriteAttributeString("nome_def", ns_uri, XmlConvert.ToString(m_nome_def))

        wrt.WriteAttributeString("desc", ns_uri, m_desc)
        wrt.WriteAttributeString("desc_def", ns_uri, XmlConvert.ToString(m_desc_def))

        ' Enums are written as integers through CInt and read back with DirectCast.
        wrt.WriteAttributeString("tip", ns_uri, XmlConvert.ToString(CInt(m_tip)))
        wrt.WriteAttributeString("tip_def", ns_uri, XmlConvert.ToString(m_tip_def))
        ' Only the flags of the class objects go into attributes; the objects themselves follow as
        ' child elements.
        wrt.WriteAttributeString("cla_def", ns_uri, XmlConvert.ToString(m_cla_def))
        wrt.WriteAttributeString("clr_def", ns_uri, XmlConvert.ToString(m_clr_def))

        ' In format 1.3 the four series appear as attributes by their flags only; the values
        ' follow as array child elements.
        wrt.WriteAttributeString("c_def", ns_uri, XmlConvert.ToString(m_c_def))

        wrt.WriteAttributeString("fi_def", ns_uri, XmlConvert.ToString(m_fi_def))

        wrt.WriteAttributeString("su_def", ns_uri, XmlConvert.ToString(m_su_def))

        wrt.WriteAttributeString("qum_def", ns_uri, XmlConvert.ToString(m_qum_def))

        ' XmlConvert writes each Double in a culture-independent form, so files read back the same
        ' on machines with different regional settings.
        wrt.WriteAttributeString("gd", ns_uri, XmlConvert.ToString(m_gd))
        wrt.WriteAttributeString("gd_def", ns_uri, XmlConvert.ToString(m_gd_def))

        wrt.WriteAttributeString("gt", ns_uri, XmlConvert.ToString(m_gt))
        wrt.WriteAttributeString("gt_def", ns_uri, XmlConvert.ToString(m_gt_def))

        wrt.WriteAttributeString("ocr", ns_uri, XmlConvert.ToString(m_ocr))
        wrt.WriteAttributeString("ocr_def", ns_uri, XmlConvert.ToString(m_ocr_def))

        wrt.WriteAttributeString("e", ns_uri, XmlConvert.ToString(m_e))
        wrt.WriteAttributeString("e_def", ns_uri, XmlConvert.ToString(m_e_def))
        wrt.WriteAttributeString("emin", ns_uri, XmlConvert.ToString(m_emin))
        wrt.WriteAttributeString("emin_def", ns_uri, XmlConvert.ToString(m_emin_def))
        wrt.WriteAttributeString("emax", ns_uri, XmlConvert.ToString(m_emax))
        wrt.WriteAttributeString("emax_def", ns_uri, XmlConvert.ToString(m_emax_def))
        wrt.WriteAttributeString("dr", ns_uri, XmlConvert.ToString(m_dr))
        wrt.WriteAttributeString("dr_def", ns_uri, XmlConvert.ToString(m_dr_def))
        wrt.WriteAttributeString("d50", ns_uri, XmlConvert.ToString(m_d50))
        wrt.WriteAttributeString("d50_def", ns_uri, XmlConvert.ToString(m_d50_def))
        wrt.WriteAttributeString("fc", ns_uri, XmlConvert.ToString(m_fc))
        wrt.WriteAttributeString("fc_def", ns_uri, XmlConvert.ToString(m_fc_def))
        wrt.WriteAttributeString("kid", ns_uri, XmlConvert.ToString(m_kid))
        wrt.WriteAttributeString("kid_def", ns_uri, XmlConvert.ToString(m_kid_def))
        wrt.WriteAttributeString("ws", ns_uri, XmlConvert.ToString(m_ws))
        wrt.WriteAttributeString("ws_def", ns_uri, XmlConvert.ToString(m_ws_def))
        wrt.WriteAttributeString("wp", ns_uri, XmlConvert.ToString(m_wp))
        wrt.WriteAttributeString("wp_def", ns_uri, XmlConvert.ToString(m_wp_def))
        wrt.WriteAttributeString("wl", ns_uri, XmlConvert.ToString(m_wl))
        wrt.WriteAttributeString("wl_def", ns_uri, XmlConvert.ToString(m_wl_def))

        wrt.WriteAttributeString("mode1", ns_uri, XmlConvert.ToString(m_mode1))
        wrt.WriteAttributeString("mode1_def", ns_uri, XmlConvert.ToString(m_mode1_def))
        wrt.WriteAttributeString("modg1", ns_uri, XmlConvert.ToString(m_modg1))
        wrt.WriteAttributeString("modg1_def", ns_uri, XmlConvert.ToString(m_modg1_def))
        wrt.WriteAttributeString("conu1", ns_uri, XmlConvert.ToString(m_conu1))
        wrt.WriteAttributeString("conu1_def", ns_uri, XmlConvert.ToString(m_conu1_def))
        wrt.WriteAttributeString("modeu", ns_uri, XmlConvert.ToString(m_modeu))
        wrt.WriteAttributeString("modeu_def", ns_uri, XmlConvert.ToString(m_modeu_def))
        wrt.WriteAttributeString("modgu", ns_uri, XmlConvert.ToString(m_modgu))
        wrt.WriteAttributeString("modgu_def", ns_uri, XmlConvert.ToString(m_modgu_def))
        wrt.WriteAttributeString("rqd", ns_uri, XmlConvert.ToString(m_rqd))
        wrt.WriteAttributeString("rqd_def", ns_uri, XmlConvert.ToString(m_rqd_def))
        wrt.WriteAttributeString("ves", ns_uri, XmlConvert.ToString(m_ves))
        wrt.WriteAttributeString("ves_def", ns_uri, XmlConvert.ToString(m_ves_def))
        wrt.WriteAttributeString("liq", ns_uri, XmlConvert.ToString(m_liq))
        wrt.WriteAttributeString("liq_def", ns_uri, XmlConvert.ToString(m_liq_def))

        wrt.WriteAttributeString("mvmc", ns_uri, XmlConvert.ToString(CInt(m_mvmc)))
        wrt.WriteAttributeString("mvmc_def", ns_uri, XmlConvert.ToString(m_mvmc_def))
        wrt.WriteAttributeString("mv0mv", ns_uri, XmlConvert.ToString(m_mv0mv))
        wrt.WriteAttributeString("mv0mv_def", ns_uri, XmlConvert.ToString(m_mv0mv_def))
        wrt.WriteAttributeString("mv1rr", ns_uri, XmlConvert.ToString(m_mv1rr))
        wrt.WriteAttributeString("mv1rr_def", ns_uri, XmlConvert.ToString(m_mv1rr_def))
        wrt.WriteAttributeString("mv1cr", ns_uri, XmlConvert.ToString(m_mv1cr))
        wrt.WriteAttributeString("mv1cr_def", ns_uri, XmlConvert.ToString(m_mv1cr_def))
        wrt.WriteAttributeString("mv2cr", ns_uri, XmlConvert.ToString(m_mv2cr))
        wrt.WriteAttributeString("mv2cr_def", ns_uri, XmlConvert.ToString(m_mv2cr_def))
        wrt.WriteAttributeString("mv2cc", ns_uri, XmlConvert.ToString(m_mv2cc))
        wrt.WriteAttributeString("mv2cc_def", ns_uri, XmlConvert.ToString(m_mv2cc_def))

        wrt.WriteAttributeString("k0mc", ns_uri, XmlConvert.ToString(CInt(m_k0mc)))
        wrt.WriteAttributeString("k0mc_def", ns_uri, XmlConvert.ToString(m_k0mc_def))
        wrt.WriteAttributeString("k00k0", ns_uri, XmlConvert.ToString(m_k00k0))
        wrt.WriteAttributeString("k00k0_def", ns_uri, XmlConvert.ToString(m_k00k0_def))
        wrt.WriteAttributeString("k01a", ns_uri, XmlConvert.ToString(m_k01a))
        wrt.WriteAttributeString("k01a_def", ns_uri, XmlConvert.ToString(m_k01a_def))
        wrt.WriteAttributeString("k02a", ns_uri, XmlConvert.ToString(m_k02a))
        wrt.WriteAttributeString("k02a_def", ns_uri, XmlConvert.ToString(m_k02a_def))

        ' *** Modif 15.0.5 Serie di variabili generica.
        m_cla.ConvertiInXml(wrt, ns_uri)
        ' Child order is fixed: terrain class, rock class, then the cohesion, friction, undrained
        ' strength and compressive strength arrays. ConvertiDaXml reads them back in exactly this
        ' order, by position rather than by name.
        m_clr.ConvertiInXml(wrt, ns_uri)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_c)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_fi)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_su)
        XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_qum)

        wrt.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Ricrea dal reader xml l'oggetto.
    ''' </summary>
    ''' <param name="rdr"></param>
    ''' <param name="ns_uri"></param>
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        Dim id_nd As Integer

        ' The reader must sit on the GeoTerreno start element. Only the local name is compared,
        ' not the namespace.
        If ((rdr.NodeType <> Xml.XmlNodeType.Element) OrElse (rdr.LocalName <> "GeoTerreno")) Then
            Throw New ErrXmlConvNomeElementoException("GeoTerreno", rdr.LocalName)
        End If

        ' MoveToFirstAttribute also moves the reader onto that attribute, and the attribute loop
        ' below continues from there.
        If ((Not rdr.MoveToFirstAttribute) OrElse (rdr.LocalName <> "versione")) Then
            Throw New ErrXmlConvAttributoMancanteException("GeoTerreno", "versione")
        End If

        ' Only the exact strings 1.0 to 1.3 are accepted. And evaluates all four tests, and any
        ' other text, such as 1.4 or 1.30, raises ErrXmlConvVersioneException.
        If ((rdr.Value <> "1.0") And (rdr.Value <> "1.1") And (rdr.Value <> "1.2") And (rdr.Value <> "1.3")) Then
            Throw New ErrXmlConvVersioneException("GeoTerreno", rdr.Value)
        End If
        ' The accepted strings convert to 1.0, 1.1, 1.2 or 1.3, and the number then decides which
        ' child elements to expect.
        Dim versione = XmlConvert.ToDouble(rdr.Value)       ' *** Nuovo 15.0.5

        ' *** Nuovo dalla 15.0.5
        Dim c_val As Double = 0.0
        ' c_val and these locals collect the single series values that formats before 1.3 stored
        ' as attributes. They are used only when the version is below 1.3, and stay 0.0 if their
        ' attribute is absent.
        Dim fi_val As Double = 0.0
        Dim su_val As Double = 0.0
        Dim qum As Double = 0.0

        ' These fields are reset before reading so that files without the attribute get the listed
        ' values with the flag False. Every other field keeps what this object held before the
        ' call if its attribute is missing.
        m_ves = 100.0
        m_ves_def = False
        m_liq = False
        m_liq_def = False

        m_dr = 50.0
        m_dr_def = False
        m_d50 = 0.03
        m_d50_def = False
        m_fc = 5.0
        m_fc_def = False

        ' The description is also reset, so a file without desc attributes yields an empty,
        ' undefined description.
        m_desc = String.Empty
        m_desc_def = False

        ' Attributes may follow versione in any order, and names not listed are ignored. A
        ' malformed number or Boolean makes XmlConvert throw a FormatException, leaving the object
        ' partly updated.
        While (rdr.MoveToNextAttribute())
            Select Case rdr.LocalName
                Case "nome"
                    m_nome = rdr.Value
                Case "nome_def"
                    m_nome_def = XmlConvert.ToBoolean(rdr.Value)
                Case "desc"
                    m_desc = rdr.Value
                Case "desc_def"
                    m_desc_def = XmlConvert.ToBoolean(rdr.Value)
                Case "tip"
                    m_tip = DirectCast(XmlConvert.ToInt32(rdr.Value), TipoTerreno)
                Case "tip_def"
                    m_tip_def = XmlConvert.ToBoolean(rdr.Value)
                Case "cla_def"
                    m_cla_def = XmlConvert.ToBoolean(rdr.Value)
                Case "clr_def"
                    m_clr_def = XmlConvert.ToBoolean(rdr.Value)
                ' Present only in files before 1.3. It is held in c_val until the version branch
                ' below decides whether to use it.
                Case "c"
                    c_val = XmlConvert.ToDouble(rdr.Value)
                Case "c_def"
                    m_c_def = XmlConvert.ToBoolean(rdr.Value)
                Case "fi"
                    fi_val = XmlConvert.ToDouble(rdr.Value)
                Case "fi_def"
                    m_fi_def = XmlConvert.ToBoolean(rdr.Value)
                Case "su"
                    su_val = XmlConvert.ToDouble(rdr.Value)
                Case "su_def"
                    m_su_def = XmlConvert.ToBoolean(rdr.Value)
                Case "qum"
                    qum = XmlConvert.ToDouble(rdr.Value)
                Case "qum_def"
                    m_qum_def = XmlConvert.ToBoolean(rdr.Value)
                Case "gd"
                    m_gd = XmlConvert.ToDouble(rdr.Value)
                Case "gd_def"
                    m_gd_def = XmlConvert.ToBoolean(rdr.Value)
                Case "gt"
                    m_gt = XmlConvert.ToDouble(rdr.Value)
                Case "gt_def"
                    m_gt_def = XmlConvert.ToBoolean(rdr.Value)
                Case "ocr"
                    m_ocr = XmlConvert.ToDouble(rdr.Value)
                Case "ocr_def"
                    m_ocr_def = XmlConvert.ToBoolean(rdr.Value)

                Case "e"
                    m_e = XmlConvert.ToDouble(rdr.Value)
                Case "e_def"
                    m_e_def = XmlConvert.ToBoolean(rdr.Value)
                Case "emin"
                    m_emin = XmlConvert.ToDouble(rdr.Value)
                Case "emin_def"
                    m_emin_def = XmlConvert.ToBoolean(rdr.Value)
                Case "emax"
                    m_emax = XmlConvert.ToDouble(rdr.Value)
                Case "emax_def"
                    m_emax_def = XmlConvert.ToBoolean(rdr.Value)
                Case "dr"
                    m_dr = XmlConvert.ToDouble(rdr.Value)
                Case "dr_def"
                    m_dr_def = XmlConvert.ToBoolean(rdr.Value)
                Case "d50"
                    m_d50 = XmlConvert.ToDouble(rdr.Value)
                Case "d50_def"
                    m_d50_def = XmlConvert.ToBoolean(rdr.Value)
                Case "fc"
                    m_fc = XmlConvert.ToDouble(rdr.Value)
                Case "fc_def"
                    m_fc_def = XmlConvert.ToBoolean(rdr.Value)
                Case "kid"
                    m_kid = XmlConvert.ToDouble(rdr.Value)
                Case "kid_def"
                    m_kid_def = XmlConvert.ToBoolean(rdr.Value)
                Case "ws"
                    m_ws = XmlConvert.ToDouble(rdr.Value)
                Case "ws_def"
                    m_ws_def = XmlConvert.ToBoolean(rdr.Value)
                Case "wp"
                    m_wp = XmlConvert.ToDouble(rdr.Value)
                Case "wp_def"
                    m_wp_def = XmlConvert.ToBoolean(rdr.Value)
                Case "wl"
                    m_wl = XmlConvert.ToDouble(rdr.Value)
                Case "wl_def"
                    m_wl_def = XmlConvert.ToBoolean(rdr.Value)

                Case "mode1"
                    m_mode1 = XmlConvert.ToDouble(rdr.Value)
                Case "mode1_def"
                    m_mode1_def = XmlConvert.ToBoolean(rdr.Value)
                Case "modg1"
                    m_modg1 = XmlConvert.ToDouble(rdr.Value)
                Case "modg1_def"
                    m_modg1_def = XmlConvert.ToBoolean(rdr.Value)
                Case "conu1"
                    m_conu1 = XmlConvert.ToDouble(rdr.Value)
                Case "conu1_def"
                    m_conu1_def = XmlConvert.ToBoolean(rdr.Value)
                Case "modeu"
                    m_modeu = XmlConvert.ToDouble(rdr.Value)
                Case "modeu_def"
                    m_modeu_def = XmlConvert.ToBoolean(rdr.Value)
                Case "modgu"
                    m_modgu = XmlConvert.ToDouble(rdr.Value)
                Case "modgu_def"
                    m_modgu_def = XmlConvert.ToBoolean(rdr.Value)
                Case "rqd"
                    m_rqd = XmlConvert.ToDouble(rdr.Value)
                Case "rqd_def"
                    m_rqd_def = XmlConvert.ToBoolean(rdr.Value)
                Case "ves"
                    m_ves = XmlConvert.ToDouble(rdr.Value)
                Case "ves_def"
                    m_ves_def = XmlConvert.ToBoolean(rdr.Value)
                Case "liq"
                    m_liq = XmlConvert.ToBoolean(rdr.Value)
                Case "liq_def"
                    m_liq_def = XmlConvert.ToBoolean(rdr.Value)

                Case "mvmc"
                    m_mvmc = DirectCast(XmlConvert.ToInt32(rdr.Value), MCalMv)
                Case "mvmc_def"
                    m_mvmc_def = XmlConvert.ToBoolean(rdr.Value)
                Case "mv0mv"
                    m_mv0mv = XmlConvert.ToDouble(rdr.Value)
                Case "mv0mv_def"
                    m_mv0mv_def = XmlConvert.ToBoolean(rdr.Value)
                Case "mv1rr"
                    m_mv1rr = XmlConvert.ToDouble(rdr.Value)
                Case "mv1rr_def"
                    m_mv1rr_def = XmlConvert.ToBoolean(rdr.Value)
                Case "mv1cr"
                    m_mv1cr = XmlConvert.ToDouble(rdr.Value)
                Case "mv1cr_def"
                    m_mv1cr_def = XmlConvert.ToBoolean(rdr.Value)
                Case "mv2cr"
                    m_mv2cr = XmlConvert.ToDouble(rdr.Value)
                Case "mv2cr_def"
                    m_mv2cr_def = XmlConvert.ToBoolean(rdr.Value)
                Case "mv2cc"
                    m_mv2cc = XmlConvert.ToDouble(rdr.Value)
                Case "mv2cc_def"
                    m_mv2cc_def = XmlConvert.ToBoolean(rdr.Value)

                Case "k0mc"
                    m_k0mc = DirectCast(XmlConvert.ToInt32(rdr.Value), MCalK0)
                Case "k0mc_def"
                    m_k0mc_def = XmlConvert.ToBoolean(rdr.Value)
                Case "k00k0"
                    m_k00k0 = XmlConvert.ToDouble(rdr.Value)
                Case "k00k0_def"
                    m_k00k0_def = XmlConvert.ToBoolean(rdr.Value)
                Case "k01a"
                    m_k01a = XmlConvert.ToDouble(rdr.Value)
                Case "k01a_def"
                    m_k01a_def = XmlConvert.ToBoolean(rdr.Value)
                Case "k02a"
                    m_k02a = XmlConvert.ToDouble(rdr.Value)
                Case "k02a_def"
                    m_k02a_def = XmlConvert.ToBoolean(rdr.Value)

            End Select
        End While
        ' Returns from the attributes to the element so that Depth is the element's own depth,
        ' which is used below to tell children from what follows.
        rdr.MoveToElement()
        ' Depth of the GeoTerreno element. Each later check against it stops reading once the
        ' reader is back at this depth or above, that is, past the end tag or past a self-closing
        ' element.
        id_nd = rdr.Depth

        ' Legge il primo nodo interno.
        rdr.Read()
        ' Verifica se ci sono nodi interni.
        If (rdr.Depth <= id_nd) Then Exit Sub
        ' Skips text and whitespace until the first child element. If the children run out first,
        ' the method returns with the arrays unchanged, so the scalar values of older files are
        ' not applied in that case.
        Do

            ' The first child element goes to the terrain class reader without any name check
            ' here.
            If (rdr.NodeType = Xml.XmlNodeType.Element) Then
                ' Legge la classificazione generica
                ' *** Modif 15.0.5
                m_cla.ConvertiDaXml(rdr, ns_uri)
                ' *** fine modif 15.0.5

                If versione >= 1.2 Then
                    ' From format 1.2 a rock class follows. These loops skip non-element nodes and
                    ' leave the method if the reader climbs back to the GeoTerreno depth before
                    ' finding one.
                    While (rdr.NodeType <> Xml.XmlNodeType.Element)
                        rdr.Read()
                        If (rdr.Depth <= id_nd) Then Exit Sub
                    End While
                    ' Legge la classificazione roccia
                    m_clr.ConvertiDaXml(rdr, ns_uri)
                    ' *** fine modif 1.2
                Else
                    ' Older files have no rock class, so a fresh default GeoClasseRoccia replaces
                    ' any previous one.
                    m_clr = New GeoClasseRoccia
                End If

                If versione >= 1.3 Then
                    ' *** Modif 15.0.5
                    ' Legge c
                    While (rdr.NodeType <> Xml.XmlNodeType.Element)
                        rdr.Read()
                        If (rdr.Depth <= id_nd) Then Exit Sub
                    End While
                    ' XmlArrayDoubleLeggi supplies a whole new array, so the length follows the
                    ' file and not the previous CoeNumero. The same holds for the three arrays
                    ' read after it.
                    m_c = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

                    ' Legge fi
                    While (rdr.NodeType <> Xml.XmlNodeType.Element)
                        rdr.Read()
                        If (rdr.Depth <= id_nd) Then Exit Sub
                    End While
                    m_fi = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

                    ' Legge su
                    While (rdr.NodeType <> Xml.XmlNodeType.Element)
                        rdr.Read()
                        If (rdr.Depth <= id_nd) Then Exit Sub
                    End While
                    m_su = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

                    ' Legge qum
                    While (rdr.NodeType <> Xml.XmlNodeType.Element)
                        rdr.Read()
                        If (rdr.Depth <= id_nd) Then Exit Sub
                    End While
                    m_qum = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
                    ' *** Fine modif 15.0.5
                Else
                    ' Older formats held one value per series, so each array becomes a single
                    ' element taken from its attribute, or 0.0 if the attribute was absent; for
                    ' example, c = "12" gives m_c = {12}.
                    ReDim m_c(0)
                    m_c(0) = c_val
                    ReDim m_fi(0)
                    m_fi(0) = fi_val
                    ReDim m_su(0)
                    m_su(0) = su_val
                    ReDim m_qum(0)
                    m_qum(0) = qum
                End If

                ' Hands the rest of the element to XmlConv.XmlEsciDaElemento with the element
                ' depth, then leaves the loop so that no further children are read here.
                XmlConv.XmlEsciDaElemento(rdr, id_nd)
                Exit Do
            End If
            ' Non-element nodes before the first child are skipped one by one until the depth
            ' drops back to the element's own.
            rdr.Read()
        Loop While (rdr.Depth > id_nd)

    End Sub

    ''' <summary>
    ''' Restituisce il nome dell'elemento xml prodotto da questo oggetto.
    ''' </summary>
    ''' <param name="ns_prefix"></param>
    ''' <returns></returns>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' Nothing or an empty prefix gives the bare name, while "geo" gives "geo:GeoTerreno",
        ' matching the element name written by ConvertiInXml.
        If (String.IsNullOrEmpty(ns_prefix)) Then
            Return "GeoTerreno"
        Else
            Return ns_prefix & ":GeoTerreno"
        End If
    End Function


    '------ Membri privati di istanza -------------------

    Private m_nome As String
    ''' <summary>
    ''' Every quantity has a value field and a Boolean _def flag. The flag, not the value, tells
    ''' whether the data was entered, and it is what Controlla, the copy methods and the XML format
    ''' carry.
    ''' </summary>
    Private m_nome_def As Boolean

    ''' <summary>
    ''' Reset to String.Empty by ImpostaPredefinito, and by ConvertiDaXml before it reads the
    ''' attributes.
    ''' </summary>
    Private m_desc As String
    Private m_desc_def As Boolean

    ''' <summary>
    ''' In CopiaDatiDaCtl the copied type decides which of the two class objects is filled.
    ''' </summary>
    Private m_tip As TipoTerreno
    Private m_tip_def As Boolean
    ''' <summary>
    ''' Written and read as the first child element of the XML form; its flag is kept separately in
    ''' cla_def.
    ''' </summary>
    Private m_cla As GeoClasseTerreno
    Private m_cla_def As Boolean
    ''' <summary>
    ''' Second child element from format 1.2 on; replaced by a new default object when reading older
    ''' files.
    ''' </summary>
    Private m_clr As GeoClasseRoccia
    Private m_clr_def As Boolean

    ' *** Modif versione 15.0.5 
    ' Da scalari sono diventati array.
    ' Aggiunto m_qum.
    Private m_c() As Double
    ''' <summary>
    ''' Raw flag for the cohesion series; CoeDef adds a non-empty test on top of it.
    ''' </summary>
    Private m_c_def As Boolean
    ''' <summary>
    ''' m_fi, m_su and m_qum follow the same rules as m_c: they start with one 0.0 element, are
    ''' replaced whole by the Numero setters and by XML reading, and are copied separately by Clone.
    ''' </summary>
    Private m_fi() As Double
    Private m_fi_def As Boolean
    Private m_su() As Double
    Private m_su_def As Boolean
    Private m_qum() As Double
    Private m_qum_def As Boolean

    Private m_gd As Double
    Private m_gd_def As Boolean
    Private m_gt As Double
    Private m_gt_def As Boolean

    ''' <summary>
    ''' Starts at 1.0, the lowest value Controlla accepts.
    ''' </summary>
    Private m_ocr As Double
    Private m_ocr_def As Boolean

    ''' <summary>
    ''' m_e, m_emin and m_emax are the inputs to DrDaIndici.
    ''' </summary>
    Private m_e As Double
    Private m_e_def As Boolean
    Private m_emin As Double
    Private m_emin_def As Boolean
    Private m_emax As Double
    Private m_emax_def As Boolean
    ''' <summary>
    ''' Relative density in percent, valid from 0 to 100 for Controlla.
    ''' </summary>
    Private m_dr As Double
    Private m_dr_def As Boolean
    Private m_d50 As Double
    Private m_d50_def As Boolean
    Private m_fc As Double
    Private m_fc_def As Boolean
    Private m_kid As Double
    Private m_kid_def As Boolean
    Private m_ws As Double
    Private m_ws_def As Boolean
    Private m_wp As Double
    Private m_wp_def As Boolean
    ''' <summary>
    ''' m_wl and m_wp feed PiDaLimiti.
    ''' </summary>
    Private m_wl As Double
    Private m_wl_def As Boolean

    Private m_mode1 As Double
    Private m_mode1_def As Boolean
    Private m_modg1 As Double
    Private m_modg1_def As Boolean
    Private m_conu1 As Double
    Private m_conu1_def As Boolean
    Private m_modeu As Double
    Private m_modeu_def As Boolean
    Private m_modgu As Double
    Private m_modgu_def As Boolean
    ''' <summary>
    ''' Fraction between 0 and 1 for Controlla.
    ''' </summary>
    Private m_rqd As Double
    Private m_rqd_def As Boolean

    ''' <summary>
    ''' Shear wave velocity in m/s; ConvertiDaXml defaults it to 100 when the attribute is absent.
    ''' </summary>
    Private m_ves As Double
    Private m_ves_def As Boolean

    ''' <summary>
    ''' m_liq is a Boolean value with its own flag, so False can be a stated value rather than
    ''' missing data.
    ''' </summary>
    Private m_liq As Boolean
    Private m_liq_def As Boolean

    ''' <summary>
    ''' Enum choosing the Mv relation, stored in XML as an integer.
    ''' </summary>
    Private m_mvmc As MCalMv
    Private m_mvmc_def As Boolean
    Private m_mv0mv As Double
    Private m_mv0mv_def As Boolean
    Private m_mv1rr As Double
    Private m_mv1rr_def As Boolean
    Private m_mv1cr As Double
    Private m_mv1cr_def As Boolean
    Private m_mv2cr As Double
    Private m_mv2cr_def As Boolean
    Private m_mv2cc As Double
    Private m_mv2cc_def As Boolean

    ''' <summary>
    ''' Enum choosing the K0 relation, stored in XML as an integer.
    ''' </summary>
    Private m_k0mc As MCalK0
    Private m_k0mc_def As Boolean
    Private m_k00k0 As Double
    Private m_k00k0_def As Boolean
    Private m_k01a As Double
    Private m_k01a_def As Boolean
    Private m_k02a As Double
    Private m_k02a_def As Boolean

End Class ' GeoTerreno
