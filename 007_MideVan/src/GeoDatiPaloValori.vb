' Holds the discretized points of a pile axis together with the values computed at each point:
' vertical and neutral stress, layer and water-table indices, lateral and transfer diameters, SPT
' and CPT readings and liquefaction results. It also holds index ranges for layers, water tables
' and the anc and aat soils. Calcola builds the point list in CalcolaQuote, densifies it in
' IntervalloMassimo, then fills every parallel array in CalcolaValori; if that fails, Svuota
' empties all of it. Every per-point array is indexed by position in m_qc, so m_qc must not change
' without recomputing the values. The copy constructor, Equals and the XML pair all walk the same
' fields in the same order.
Imports System.Xml


''' <summary>
''' Geometria e proprietà delle discretizzazioni del palo (valori finali).
''' </summary>
''' <remarks>
''' Definizione delle proprieta:
''' <list type="bullet">
''' <item>
''' Quota z sempre espressa in quota globale.
''' </item>
''' <item>
''' Condizione generica <c>i0</c> =>  <c>i1</c> con:
''' <list type="bullet">
''' <item><c>i0</c>: indice di <c>z</c> maggiore o uguale (strati, falde, anc,...).</item>
''' <item><c>i1</c>: indice di <c>z</c> minore.</item>
''' </list>
''' </item>
''' <item>
''' Valori <c>z</c> definiti con 2 indici sono estremi dello
''' stesso intervallo tranne distinzione specifica.
''' </item>
''' <item>
''' Tutte le coordinate in metri ed i valori di forze in chilonewton.
''' </item>
''' <item>Le forze negative sono a scarico, positive a carico.</item>
''' </list>
''' </remarks>
<Serializable()> _
Public NotInheritable Class GeoDatiPaloValori
  Implements ICloneable
  Implements IXmlConvertibile

  ' Versione corrente (su file), compatibile alle precedenti
  ' Lettura: in ConvertiDaXml
  ' Scrittura: in ConvertiInXml


  ' Coefficienti
  Private m_cgt As Double
  ''' <summary>
  ''' m_cgt and m_cgf start at 1 and CalcolaValori rebuilds both to the same value: GammaG1Fav
  ''' divided by GammaGt, each factor applied only when its option is on. For example, 1.0 / 1.25
  ''' gives 0.8. Both are passed to so.DatiQuotaZ for every point.
  ''' </summary>
  Private m_cgf As Double

  ' Discretizzazione coordinate Z (copia valori se può capitare di fare diversamente) 
  Private m_qc As List(Of MatCoordLim)

  ' Valori finali calcolati per punto
  Private m_dpmed As Double
  ''' <summary>
  ''' m_dpmed is set from pa.Diametro() and m_dpqb from pa.QbDiametro() in CalcolaValori. The three
  ''' averages that follow are then copied from m_dpmed, so after a computation they all match.
  ''' </summary>
  Private m_dpqb As Double
  Private m_dpqscmed As Double
  Private m_dpqstmed As Double
  Private m_dpplmed As Double
  ''' <summary>
  ''' A bound of -1 gives a zero-length array. Every array in this block has one entry per point of
  ''' m_qc once CalcolaValori has run, and Svuota empties them all again.
  ''' </summary>
  Private m_qc_dptmc(-1) As Geo.TipoMatAttrito
  Private m_qc_dptmt(-1) As Geo.TipoMatAttrito
  Private m_qc_dpqsc(-1) As Double
  Private m_qc_dpqst(-1) As Double
  Private m_qc_dptr(-1) As Double
  Private m_qc_sv(-1) As Double
  Private m_qc_pn(-1) As Double
  Private m_qc_it(-1) As Integer
  Private m_qc_if(-1) As Integer
  ''' <summary>
  ''' The jagged arrays take the test index (SPT or CPT) first and the point index second. Each row
  ''' is as long as m_qc.
  ''' </summary>
  Private m_qc_nspt(-1)() As Double
  Private m_qc_qccpt(-1)() As Double
  ''' <summary>
  ''' In m_lq_fs, +Infinity marks a point where liquefaction was not evaluated. A finite value below
  ''' 1 marks a liquefied point.
  ''' </summary>
  Private m_lq_crr(-1) As Double
  Private m_lq_csr(-1) As Double
  Private m_lq_fs(-1) As Double

  ' Indici principali
  Private m_ipa0 As Integer
  ''' <summary>
  ''' Each main index points into m_qc and is -1 until found. The pa pair marks the head and base
  ''' Esatta points. The pat pair marks the first and last points that fall inside a layer. The zib
  ''' pair marks the limits of the tip influence zone.
  ''' </summary>
  Private m_ipa1 As Integer
  Private m_ipat0 As Integer
  Private m_ipat1 As Integer
  Private m_izib0 As Integer
  Private m_izib1 As Integer

  ' Indici principali Anc
  Private m_naac As Integer
  ''' <summary>
  ''' There is one entry per anc soil of the pile, in pa's order. The iz, izib and izdqc entries are
  ''' indices into m_qc. m_aac_ef holds 0, 1 or 2, as set at the end of CalcolaValori.
  ''' </summary>
  Private m_aac_iz(-1) As Integer
  Private m_aac_izib0(-1) As Integer
  Private m_aac_izib1(-1) As Integer
  Private m_aac_izdqc(-1) As Integer
  Private m_aac_di(-1) As Double
  Private m_aac_de(-1) As Double
  Private m_aac_ef(-1) As Integer

  ' Indici principali Aat
  Private m_naat As Integer
  ''' <summary>
  ''' There is one entry per aat soil, in pa's order. m_aat_is holds 0 or 1. The disturbance limit
  ''' index izdqt sits at a higher elevation than iz, because QuotaDisturboQaat goes upward.
  ''' </summary>
  Private m_aat_iz(-1) As Integer
  Private m_aat_izdqt(-1) As Integer
  Private m_aat_di(-1) As Double
  Private m_aat_de(-1) As Double
  Private m_aat_is(-1) As Integer

  ' Strati e falde indiciate
  Private m_nst As Integer
  ''' <summary>
  ''' m_st_i0 and m_st_i1 hold the first and last index of the contiguous run of points whose layer
  ''' index equals that layer. They stay -1 for a layer that no point falls in.
  ''' </summary>
  Private m_st_id(-1) As String
  Private m_st_i0(-1) As Integer
  Private m_st_i1(-1) As Integer
  Private m_nfl As Integer
  ''' <summary>
  ''' These water-table arrays follow the same scheme as the layer arrays, built from m_qc_if
  ''' instead of m_qc_it.
  ''' </summary>
  Private m_fl_id(-1) As String
  Private m_fl_i0(-1) As Integer
  Private m_fl_i1(-1) As Integer


#Region " Costruttori "

  ''' <summary>
  ''' Costruttore di base.
  ''' </summary>
  Public Sub New()

    ' The coefficients start at 1, so an object that has never been computed still reports neutral
    ' factors.
    m_cgt = 1
    m_cgf = 1

    ' The point list starts empty, so QcNumero is 0 and any index-based getter throws until
    ' Calcola has run.
    m_qc = New List(Of MatCoordLim)

    ' A value of -1 marks an index that was not found. The Pa*Z getters read m_qc at these
    ' indices, so they throw while the index is still -1.
    m_ipa0 = -1
    m_ipa1 = -1
    m_ipat0 = -1
    m_ipat1 = -1
    m_izib0 = -1
    m_izib1 = -1

    m_naac = 0
    m_nst = 0
    m_nfl = 0

  End Sub

  ''' <summary>
  ''' Costruttore di copia.
  ''' </summary>
  Public Sub New(ByVal v As GeoDatiPaloValori)

    ' Makes a deep copy. Each array is rebuilt element by element, so the new object shares no
    ' array instance with v.
    m_cgt = v.m_cgt
    m_cgf = v.m_cgf

    ' The list is new but holds the same MatCoordLim elements as v, in the same order.
    m_qc = New List(Of MatCoordLim)(v.m_qc.Count)
    For i As Integer = 0 To v.m_qc.Count - 1
      m_qc.Add(v.m_qc(i))
    Next i

    m_dpmed = v.m_dpmed
    m_dpqb = v.m_dpqb
    m_dpqscmed = v.m_dpqscmed
    m_dpqstmed = v.m_dpqstmed
    m_dpplmed = v.m_dpplmed
    ' A ReDim to Length - 1 gives an empty array when the source is empty, so empty arrays stay
    ' empty in the copy.
    ReDim m_qc_dptmc(v.m_qc_dptmc.Length - 1)
    For j As Integer = 0 To v.m_qc_dptmc.Length - 1
      m_qc_dptmc(j) = v.m_qc_dptmc(j)
    Next j
    ReDim m_qc_dptmt(v.m_qc_dptmt.Length - 1)
    For j As Integer = 0 To v.m_qc_dptmt.Length - 1
      m_qc_dptmt(j) = v.m_qc_dptmt(j)
    Next j
    ReDim m_qc_dpqsc(v.m_qc_dpqsc.Length - 1)
    For j As Integer = 0 To v.m_qc_dpqsc.Length - 1
      m_qc_dpqsc(j) = v.m_qc_dpqsc(j)
    Next j
    ReDim m_qc_dpqst(v.m_qc_dpqst.Length - 1)
    For j As Integer = 0 To v.m_qc_dpqst.Length - 1
      m_qc_dpqst(j) = v.m_qc_dpqst(j)
    Next j
    ReDim m_qc_dptr(v.m_qc_dptr.Length - 1)
    For j As Integer = 0 To v.m_qc_dptr.Length - 1
      m_qc_dptr(j) = v.m_qc_dptr(j)
    Next j
    ReDim m_qc_sv(v.m_qc_sv.Length - 1)
    For j As Integer = 0 To v.m_qc_sv.Length - 1
      m_qc_sv(j) = v.m_qc_sv(j)
    Next j
    ReDim m_qc_pn(v.m_qc_pn.Length - 1)
    For j As Integer = 0 To v.m_qc_pn.Length - 1
      m_qc_pn(j) = v.m_qc_pn(j)
    Next j
    ReDim m_qc_it(v.m_qc_it.Length - 1)
    For j As Integer = 0 To v.m_qc_it.Length - 1
      m_qc_it(j) = v.m_qc_it(j)
    Next j
    ReDim m_qc_if(v.m_qc_if.Length - 1)
    For j As Integer = 0 To v.m_qc_if.Length - 1
      m_qc_if(j) = v.m_qc_if(j)
    Next j
    ReDim m_qc_nspt(v.m_qc_nspt.Length - 1)
    For j As Integer = 0 To v.m_qc_nspt.Length - 1
      ' Each row of the jagged array gets its own new Double array, so later writes to one
      ' object's test values cannot show through in the other.
      Dim v_j As Double() = New Double(v.m_qc_nspt(j).Length - 1) {}
      m_qc_nspt(j) = v_j
      For i As Integer = 0 To m_qc_nspt(j).Length - 1
        m_qc_nspt(j)(i) = v.m_qc_nspt(j)(i)
      Next i
    Next j
    ReDim m_qc_qccpt(v.m_qc_qccpt.Length - 1)
    For j As Integer = 0 To v.m_qc_qccpt.Length - 1
      Dim v_j As Double() = New Double(v.m_qc_qccpt(j).Length - 1) {}
      m_qc_qccpt(j) = v_j
      For i As Integer = 0 To m_qc_qccpt(j).Length - 1
        m_qc_qccpt(j)(i) = v.m_qc_qccpt(j)(i)
      Next i
    Next j
    ReDim m_lq_crr(v.m_lq_crr.Length - 1)
    For j As Integer = 0 To v.m_lq_crr.Length - 1
      m_lq_crr(j) = v.m_lq_crr(j)
    Next j
    ReDim m_lq_csr(v.m_lq_csr.Length - 1)
    For j As Integer = 0 To v.m_lq_csr.Length - 1
      m_lq_csr(j) = v.m_lq_csr(j)
    Next j
    ReDim m_lq_fs(v.m_lq_fs.Length - 1)
    For j As Integer = 0 To v.m_lq_fs.Length - 1
      m_lq_fs(j) = v.m_lq_fs(j)
    Next j

    m_ipa0 = v.m_ipa0
    m_ipa1 = v.m_ipa1
    m_ipat0 = v.m_ipat0
    m_ipat1 = v.m_ipat1
    m_izib0 = v.m_izib0
    m_izib1 = v.m_izib1

    ' The counts are copied apart from the array lengths. The two are kept separately and need not
    ' agree, for example after reading an old XML file.
    m_naac = v.m_naac
    ReDim m_aac_iz(v.m_aac_iz.Length - 1)
    For j As Integer = 0 To v.m_aac_iz.Length - 1
      m_aac_iz(j) = v.m_aac_iz(j)
    Next j
    ReDim m_aac_izib0(v.m_aac_izib0.Length - 1)
    For j As Integer = 0 To v.m_aac_izib0.Length - 1
      m_aac_izib0(j) = v.m_aac_izib0(j)
    Next j
    ReDim m_aac_izib1(v.m_aac_izib1.Length - 1)
    For j As Integer = 0 To v.m_aac_izib1.Length - 1
      m_aac_izib1(j) = v.m_aac_izib1(j)
    Next j
    ReDim m_aac_izdqc(v.m_aac_izdqc.Length - 1)
    For j As Integer = 0 To v.m_aac_izdqc.Length - 1
      m_aac_izdqc(j) = v.m_aac_izdqc(j)
    Next j
    ReDim m_aac_di(v.m_aac_di.Length - 1)
    For j As Integer = 0 To v.m_aac_di.Length - 1
      m_aac_di(j) = v.m_aac_di(j)
    Next j
    ReDim m_aac_de(v.m_aac_de.Length - 1)
    For j As Integer = 0 To v.m_aac_de.Length - 1
      m_aac_de(j) = v.m_aac_de(j)
    Next j
    ReDim m_aac_ef(v.m_aac_ef.Length - 1)
    For j As Integer = 0 To v.m_aac_ef.Length - 1
      m_aac_ef(j) = v.m_aac_ef(j)
    Next j

    m_naat = v.m_naat
    ReDim m_aat_iz(v.m_aat_iz.Length - 1)
    For j As Integer = 0 To v.m_aat_iz.Length - 1
      m_aat_iz(j) = v.m_aat_iz(j)
    Next j
    ReDim m_aat_izdqt(v.m_aat_izdqt.Length - 1)
    For j As Integer = 0 To v.m_aat_izdqt.Length - 1
      m_aat_izdqt(j) = v.m_aat_izdqt(j)
    Next j
    ReDim m_aat_di(v.m_aat_di.Length - 1)
    For j As Integer = 0 To v.m_aat_di.Length - 1
      m_aat_di(j) = v.m_aat_di(j)
    Next j
    ReDim m_aat_de(v.m_aat_de.Length - 1)
    For j As Integer = 0 To v.m_aat_de.Length - 1
      m_aat_de(j) = v.m_aat_de(j)
    Next j
    ReDim m_aat_is(v.m_aat_is.Length - 1)
    For j As Integer = 0 To v.m_aat_is.Length - 1
      m_aat_is(j) = v.m_aat_is(j)
    Next j

    m_nst = v.m_nst
    ReDim m_st_id(v.m_st_id.Length - 1)
    For j As Integer = 0 To v.m_st_id.Length - 1
      m_st_id(j) = v.m_st_id(j)
    Next j
    ReDim m_st_i0(v.m_st_i0.Length - 1)
    For j As Integer = 0 To v.m_st_i0.Length - 1
      m_st_i0(j) = v.m_st_i0(j)
    Next j
    ReDim m_st_i1(v.m_st_i1.Length - 1)
    For j As Integer = 0 To v.m_st_i1.Length - 1
      m_st_i1(j) = v.m_st_i1(j)
    Next j

    m_nfl = v.m_nfl
    ReDim m_fl_id(v.m_fl_id.Length - 1)
    For j As Integer = 0 To v.m_fl_id.Length - 1
      m_fl_id(j) = v.m_fl_id(j)
    Next j
    ReDim m_fl_i0(v.m_fl_i0.Length - 1)
    For j As Integer = 0 To v.m_fl_i0.Length - 1
      m_fl_i0(j) = v.m_fl_i0(j)
    Next j
    ReDim m_fl_i1(v.m_fl_i1.Length - 1)
    For j As Integer = 0 To v.m_fl_i1.Length - 1
      m_fl_i1(j) = v.m_fl_i1(j)
    Next j

  End Sub

#End Region

  ' ------------------------------------------
  ' PROPRIETA SPECIFICHE
  ' ------------------------------------------

#Region " Coefficienti "

  ''' <summary>
  ''' Coefficiente globale di sicurezza del terreno.
  ''' </summary>
  Public ReadOnly Property CoeffGt() As Double
    Get
      ' This is the factor passed to so.DatiQuotaZ in CalcolaValori. It is 1 when neither option
      ' is on.
      Return m_cgt
    End Get
  End Property

  ''' <summary>
  ''' Coefficiente globale di sicurezza delle azioni.
  ''' </summary>
  Public ReadOnly Property CoeffGf() As Double
    Get
      Return m_cgf
    End Get
  End Property

#End Region

#Region " Quote discretizzazione -> "

  ''' <summary>
  ''' Numero punti totale trattati nella discretizzazione.
  ''' </summary>
  Public ReadOnly Property QcNumero() As Integer
    Get
      ' This count bounds every per-point index i used by the getters below: valid values are 0 to
      ' QcNumero - 1.
      Return m_qc.Count
    End Get
  End Property

  ''' <summary>
  ''' Valore della z globale del punto i-esimo.
  ''' </summary>
  Default Public ReadOnly Property QcZ(ByVal i As Integer) As MatCoordLim
    Get
      ' This is the default property, so obj(i) returns the i-th point. Following the index
      ' convention in the class remarks, lower indices hold higher elevations once CalcolaQuote
      ' has sorted the list.
      Return m_qc(i)
    End Get
  End Property

#Region " Proprietà palo "

  ''' <summary>
  ''' Diametro palo mediato su tutta la sezione.
  ''' </summary>
  Public ReadOnly Property QcDiamPalo() As Double
    Get
      ' Set from pa.Diametro() in CalcolaValori, or from the dpmed attribute when read from XML.
      ' Its value is 0 when that attribute is missing.
      Return m_dpmed
    End Get
  End Property

  ''' <summary>
  ''' Diametro palo mediato su punta.
  ''' </summary>
  Public ReadOnly Property QcDiamPaloQb() As Double
    Get
      ' Set from pa.QbDiametro(). QuoteInfluenzaQb also uses this diameter to size the tip
      ' influence zone.
      Return m_dpqb
    End Get
  End Property

  ''' <summary>
  ''' Diametro palo mediato su laterale.
  ''' </summary>
  Public ReadOnly Property QcDiamPaloQscMed() As Double
    Get
      ' Copied from m_dpqmed in CalcolaValori. Files older than version 4 fill it from the single
      ' dpqsmed attribute.
      Return m_dpqscmed
    End Get
  End Property
  ''' <summary>
  ''' Diametro palo mediato su laterale.
  ''' Uguale al precedente dalla versione 4.0.
  ''' </summary>
  Public ReadOnly Property QcDiamPaloQstMed() As Double
    Get
      ' CalcolaValori sets it equal to QcDiamPaloQscMed. Files older than version 4 fill both from
      ' the same dpqsmed attribute.
      Return m_dpqstmed
    End Get
  End Property

  ''' <summary>
  ''' Diametro palo agente sui carichi di punta limite quota.
  ''' </summary>
  Public ReadOnly Property QcDiamPaloPlMed() As Double
    Get
      ' Also copied from the average diameter in CalcolaValori. Only files older than version 2
      ' fill it from dpqsmed; newer files use dpplmed.
      Return m_dpplmed
    End Get
  End Property

  ''' <summary>
  ''' Classificazione del materiale della sezione (punto i-esimo) palo relativamente
  ''' all'azione di attrito laterale. 
  ''' </summary>
  Public ReadOnly Property QcMatAttritoQsc(ByVal i As Integer) As Geo.TipoMatAttrito
    Get
      ' This is Terreno outside the pile span and pa.QsMatAttrito inside it. It is set back to
      ' Terreno wherever an anc soil's interpolated diameter replaces the pile's lateral diameter.
      Return m_qc_dptmc(i)
    End Get
  End Property

  ''' <summary>
  ''' Classificazione del materiale della sezione (punto i-esimo) palo relativamente
  ''' all'azione di attrito laterale.
  ''' </summary>
  Public ReadOnly Property QcMatAttritoQst(ByVal i As Integer) As Geo.TipoMatAttrito
    Get
      ' This starts as a copy of the Qsc material at each point. It is reset to Terreno wherever
      ' an aat soil diameter raises the Qst diameter.
      Return m_qc_dptmt(i)
    End Get
  End Property

  ''' <summary>
  ''' Diametro palo (punto i-esimo) agente sui carichi di laterale.
  ''' </summary>
  Public ReadOnly Property QcDiamPaloQsc(ByVal i As Integer) As Double
    Get
      ' This is 0 outside the pile span and pa.QscDiametro inside it. The anc rules in
      ' CalcolaValori can then set it to 0 along a disturbance zone or raise it to an interpolated
      ' anc diameter.
      Return m_qc_dpqsc(i)
    End Get
  End Property

  ''' <summary>
  ''' Diametro palo (punto i-esimo) agente sui carichi di laterale.
  ''' </summary>
  Public ReadOnly Property QcDiamPaloQst(ByVal i As Integer) As Double
    Get
      ' This is 0 outside the pile span and pa.QstDiametro inside it. It can then be raised by the
      ' aat soil diameters in CalcolaValori.
      Return m_qc_dpqst(i)
    End Get
  End Property

  ''' <summary>
  ''' Diametro palo (punto i-esimo) agente sui carichi di trasferimento.
  ''' </summary>
  Public ReadOnly Property QcDiamPaloTr(ByVal i As Integer) As Double
    Get
      ' Taken from pa.PlDiametro inside the pile span and 0 outside. Unlike the lateral diameters,
      ' the anc and aat rules never change it.
      Return m_qc_dptr(i)
    End Get
  End Property

#End Region

#Region " Tensioni -> Pressioni "

  ''' <summary>
  ''' Tensione verticale efficace attiva nella quota i.
  ''' </summary>
  Public ReadOnly Property QcTensSigmav(ByVal i As Integer) As Double
    Get
      ' Filled by so.DatiQuotaZ with the m_cgt and m_cgf coefficients applied. The liquefaction
      ' step never changes it.
      Return m_qc_sv(i)
    End Get
  End Property

  ''' <summary>
  ''' Tensione verticale efficace limite quota.
  ''' Positiva se trazione.
  ''' </summary>
  Public Function QcTensSigma1v(ByVal i As Integer) As Double
    ' Subtracts the neutral pressure and clamps at zero. For example, sv 120 and pn 50 give 70,
    ' while sv 40 and pn 50 give 0. Liquefied points have pn raised to sv, so they give 0.
    Return Math.Max(m_qc_sv(i) - m_qc_pn(i), 0.0R)
  End Function

  ''' <summary>
  ''' Pressione interstiziale idrostatica nella quota i.
  ''' </summary>
  Public ReadOnly Property QcTensPressNeut(ByVal i As Integer) As Double
    Get
      ' After a seismic computation, points with a finite factor below 1 have this value raised to
      ' match QcTensSigmav.
      Return m_qc_pn(i)
    End Get
  End Property

#End Region

#Region " Strati e Falde (vett. pos.) -> "

  ''' <summary>
  ''' Indice dello strato della quota i.
  ''' </summary>
  Public ReadOnly Property QcStratoInd(ByVal i As Integer) As Integer
    Get
      ' This is -1 for points that fall in no layer. StIndDaQc and the StIndiciPalo* methods check
      ' for that before reading m_st_i0 and m_st_i1.
      Return m_qc_it(i)
    End Get
  End Property

  ''' <summary>
  ''' Indice della falda della quota i.
  ''' </summary>
  Public ReadOnly Property QcFaldaInd(ByVal i As Integer) As Integer
    Get
      ' This is -1 for points outside every water table. The liquefaction methods only consider
      ' points where both this and the layer index are non-negative.
      Return m_qc_if(i)
    End Get
  End Property

#End Region

#Region " Prove -> "

  ''' <summary>
  ''' Numero delle prove SPT.
  ''' </summary>
  Public ReadOnly Property SptNumero() As Integer
    Get
      ' This equals the number of tests passed to the last computation, or the nspt attribute when
      ' read from XML.
      Return m_qc_nspt.Length
    End Get
  End Property

  ''' <summary>
  ''' Numero delle prove CPT.
  ''' </summary>
  Public ReadOnly Property CptNumero() As Integer
    Get
      ' This equals the length of the outer CPT array, set the same way as the SPT count.
      Return m_qc_qccpt.Length
    End Get
  End Property

  ''' <summary>
  ''' Valore di NSPT nella quota i e della prova il-esima.
  ''' </summary>
  Public ReadOnly Property QcNSpt(ByVal ip As Integer, ByVal iqc As Integer) As Double
    Get
      ' The test index comes first and the point index second, matching the layout of m_qc_nspt.
      ' Values are zeroed at liquefied points.
      Return m_qc_nspt(ip)(iqc)
    End Get
  End Property

  ''' <summary>
  ''' Valore di QC da CPT nella quota i e della prova il-esima.
  ''' </summary>
  Public ReadOnly Property QcQcCpt(ByVal ip As Integer, ByVal iqc As Integer) As Double
    Get
      ' Filled by Geo.QcQuota at each point's elevation, and zeroed at points found liquefied.
      Return m_qc_qccpt(ip)(iqc)
    End Get
  End Property

#End Region

#Region " Indici fondamentali Qc e Falde -> "

  ''' <summary>
  ''' Resistenza ciclica in deformazione controllata.
  ''' </summary>
  Public ReadOnly Property QcLiqCRR(ByVal i As Integer) As Double
    Get
      ' This stays 0 unless the Idriss-Boulanger method finds at least one SPT or CPT source for
      ' the point. The value is then the minimum over all sources.
      Return m_lq_crr(i)
    End Get
  End Property

  ''' <summary>
  ''' Sforzo tangenziale ridotto ciclico.
  ''' </summary>
  Public ReadOnly Property QcLiqCSR(ByVal i As Integer) As Double
    Get
      ' This is 0 unless the Idriss-Boulanger method evaluates the point, in which case it comes
      ' from Geo.LiqCSRIdrissBoulanger04.
      Return m_lq_csr(i)
    End Get
  End Property

  ''' <summary>
  ''' Coefficiente di sicurezza a liquefazione.
  ''' </summary>
  Public ReadOnly Property QcLiqFs(ByVal i As Integer) As Double
    Get
      ' The value is +Infinity where not evaluated and 0 for liquefiable layers under the
      ' TerreniLiquefacibili method. Under Idriss-Boulanger it is CRR divided by CSR.
      Return m_lq_fs(i)
    End Get
  End Property

  ''' <summary>
  ''' Indice del punto testa del palo.
  ''' </summary>
  Public ReadOnly Property PaQc0() As Integer
    Get
      ' This is the first Esatta point whose elevation equals pa.P0.z exactly. It is -1 when not
      ' found.
      Return m_ipa0
    End Get
  End Property

  ''' <summary>
  ''' Indice del punto base del palo.
  ''' </summary>
  Public ReadOnly Property PaQc1() As Integer
    Get
      ' Found by scanning back from the end of m_qc toward m_ipa0 for an Esatta point at pa.P1.z,
      ' so it always comes after m_ipa0 when found.
      Return m_ipa1
    End Get
  End Property

  ''' <summary>
  ''' Indice del punto testa del fusto del palo nel terreno.
  ''' </summary>
  Public ReadOnly Property PaQcTer0() As Integer
    Get
      ' This is the first point between head and base that has a layer index of 0 or more.
      Return m_ipat0
    End Get
  End Property

  ''' <summary>
  ''' Indice del punto base del fusto del palo nel terreno.
  ''' </summary>
  Public ReadOnly Property PaQcTer1() As Integer
    Get
      ' This is the last such point, found by scanning back from the base toward the head.
      Return m_ipat1
    End Get
  End Property

  ''' <summary>
  ''' Indice del punto sopra la zona di influenza alla base del palo.
  ''' </summary>
  Public ReadOnly Property PaQcZInfQb0() As Integer
    Get
      ' The index of the Esatta point at the upper limit computed by QuoteInfluenzaQb.
      Return m_izib0
    End Get
  End Property

  ''' <summary>
  ''' The index of the Esatta point at the lower limit of the tip influence zone. It is found by
  ''' scanning back from the end of m_qc.
  ''' </summary>
  Public ReadOnly Property PaQcZInfQb1() As Integer
    Get
      Return m_izib1
    End Get
  End Property

  ''' <summary>
  ''' Quota z globale relativa all'indice iqc0.
  ''' </summary>
  Public ReadOnly Property PaZ0() As Double
    Get
      ' This throws when m_ipa0 is -1, since List(Of T) rejects negative indices. The same holds
      ' for the other index-based elevation getters.
      Return m_qc(m_ipa0).Coordinata
    End Get
  End Property

  ''' <summary>
  ''' Quota z globale relativa all'indice iqc1.
  ''' </summary>
  Public ReadOnly Property PaZ1() As Double
    Get
      Return m_qc(m_ipa1).Coordinata
    End Get
  End Property

  ''' <summary>
  ''' Quota z globale relativa all'indice iqcter0.
  ''' </summary>
  Public ReadOnly Property PaTerZ0() As Double
    Get
      Return m_qc(m_ipat0).Coordinata
    End Get
  End Property

  ''' <summary>
  ''' Quota z globale relativa all'indice iqcter1.
  ''' </summary>
  Public ReadOnly Property PaTerZ1() As Double
    Get
      Return m_qc(m_ipat1).Coordinata
    End Get
  End Property

  ''' <summary>
  ''' The elevation at m_izib0. It lies between the base and the head, because QuoteInfluenzaQb
  ''' clamps the upper limit into that range.
  ''' </summary>
  Public ReadOnly Property PaZInfQb0() As Double
    Get
      Return m_qc(m_izib0).Coordinata
    End Get
  End Property

  ''' <summary>
  ''' The elevation at m_izib1. It is at or below the base, because QuoteInfluenzaQb caps the lower
  ''' limit at pa.P1.z.
  ''' </summary>
  Public ReadOnly Property PaZInfQb1() As Double
    Get
      Return m_qc(m_izib1).Coordinata
    End Get
  End Property

#End Region

#End Region

#Region " Alluvioni anc -> "

  ''' <summary>
  ''' Numero di terreni alluvionali ancora presenti.
  ''' </summary>
  Public ReadOnly Property QaacNumero() As Integer
    Get
      ' Equals pa.QaacNum after CalcolaValori, or the naac attribute after reading XML.
      Return m_naac
    End Get
  End Property

  ''' <summary>
  ''' Indice relativo al terreno anc i-esimo.
  ''' </summary>
  Public ReadOnly Property QaacQc(ByVal i As Integer) As Integer
    Get
      ' This is the first Esatta point whose elevation equals the anc elevation exactly. It is -1
      ' if none matches, and the computation does not fail in that case.
      Return m_aac_iz(i)
    End Get
  End Property

  ''' <summary>
  ''' The index of the upper limit of this anc soil's influence zone, found by CercaIndiciZonaQaac.
  ''' </summary>
  Public ReadOnly Property QaacQcQb0(ByVal i As Integer) As Integer
    Get
      Return m_aac_izib0(i)
    End Get
  End Property

  ''' <summary>
  ''' The index of the lower limit of the same influence zone, found by scanning back from the end
  ''' of m_qc.
  ''' </summary>
  Public ReadOnly Property QaacQcQb1(ByVal i As Integer) As Integer
    Get
      Return m_aac_izib1(i)
    End Get
  End Property

  ''' <summary>
  ''' The index of the Esatta point at the disturbance limit given by QuotaDisturboQaac. That limit
  ''' lies below the anc elevation but not below the base.
  ''' </summary>
  Public ReadOnly Property QaacQcDistQc(ByVal i As Integer) As Integer
    Get
      Return m_aac_izdqc(i)
    End Get
  End Property

  ''' <summary>
  ''' Quota z globale relativa al terreno anc i-esimo.
  ''' </summary>
  Public ReadOnly Property QaacZ(ByVal i As Integer) As Double
    Get
      ' This throws when the anc point was not found and the stored index is -1.
      Return m_qc(m_aac_iz(i)).Coordinata
    End Get
  End Property

  ''' <summary>
  ''' The elevation of the upper influence limit, which never lies above the pile head.
  ''' </summary>
  Public ReadOnly Property QaacZQb0(ByVal i As Integer) As Double
    Get
      Return m_qc(m_aac_izib0(i)).Coordinata
    End Get
  End Property

  ''' <summary>
  ''' The elevation of the lower influence limit, which never lies below the pile base.
  ''' </summary>
  Public ReadOnly Property QaacZQb1(ByVal i As Integer) As Double
    Get
      Return m_qc(m_aac_izib1(i)).Coordinata
    End Get
  End Property

  ''' <summary>
  ''' The elevation of the disturbance limit, which never lies below the pile base.
  ''' </summary>
  Public ReadOnly Property QaacZDistQc(ByVal i As Integer) As Double
    Get
      Return m_qc(m_aac_izdqc(i)).Coordinata
    End Get
  End Property

  ''' <summary>
  ''' Diametro interno relativo al terreno anc i-esimo.
  ''' </summary>
  Public ReadOnly Property QaacDi(ByVal i As Integer) As Double
    Get
      ' Copied from pa.QaacDi during CalcolaValori.
      Return m_aac_di(i)
    End Get
  End Property

  ''' <summary>
  ''' Diametro esterno relativo al terreno anc i-esimo.
  ''' </summary>
  Public ReadOnly Property QaacDe(ByVal i As Integer) As Double
    Get
      ' Copied from pa.QaacDe. This value also sets the size of the influence and disturbance
      ' zones and feeds the lateral diameter interpolation.
      Return m_aac_de(i)
    End Get
  End Property

  ''' <summary>
  ''' Indica se il terreno anc in teoria si estende oltre la testa ma viene
  ''' tagliato per la presenza del disturbo di palo.
  ''' </summary>
  Public ReadOnly Property QaacEf(ByVal i As Integer) As Boolean
    Get
      ' True only for flag 0. Flag 1 (the next anc point falls within this soil's disturbance
      ' zone) and flag 2 (the base falls within the zone of the last anc soil) both return False.
      If m_aac_ef(i) = 0 Then
        Return True
      Else
        Return False
      End If
    End Get
  End Property

  Public ReadOnly Property QaacAb(ByVal i As Integer) As Double
    Get
      ' This is the difference of G2d.AreaCerchio for the outer and inner values, clamped so that
      ' an inner value larger than the outer one gives 0 rather than a negative area.
      Dim Ae = G2d.AreaCerchio(m_aac_de(i))
      Dim Ai = G2d.AreaCerchio(m_aac_di(i))
      Return Math.Max(0.0R, Ae - Ai)
    End Get
  End Property

#End Region

#Region " Antropici aat -> "

  ''' <summary>
  ''' Numero di terreni antropici (rinterro) presenti.
  ''' </summary>
  Public ReadOnly Property RaatNumero() As Integer
    Get
      ' Equals pa.QaatNum after CalcolaValori, or the naat attribute after reading XML.
      Return m_naat
    End Get
  End Property

  ''' <summary>
  ''' Indice relativo al terreno antropico (rinterro) i-esimo.
  ''' </summary>
  Public ReadOnly Property RaatQc(ByVal i As Integer) As Integer
    Get
      ' This is the first Esatta point at the aat elevation, or -1 when none matches.
      Return m_aat_iz(i)
    End Get
  End Property

  ''' <summary>
  ''' The index of the Esatta point at the upper disturbance limit given by QuotaDisturboQaat.
  ''' </summary>
  Public ReadOnly Property RaatQcDistQt(ByVal i As Integer) As Integer
    Get
      Return m_aat_izdqt(i)
    End Get
  End Property

  ''' <summary>
  ''' Quota z globale relativa al terreno antropico (rinterro) i-esimo.
  ''' </summary>
  Public ReadOnly Property RaatZ(ByVal i As Integer) As Double
    Get
      ' This throws when the stored index is -1.
      Return m_qc(m_aat_iz(i)).Coordinata
    End Get
  End Property

  Public ReadOnly Property RaatZDistQt(ByVal i As Integer) As Double
    Get
      ' The elevation of the disturbance limit, which never lies above the pile head.
      Return m_qc(m_aat_izdqt(i)).Coordinata
    End Get
  End Property

  ''' <summary>
  ''' Diametro interno relativo al terreno antropico (rinterro) i-esimo.
  ''' </summary>
  Public ReadOnly Property RaatDi(ByVal i As Integer) As Double
    Get
      ' Copied from pa.QaatDi during CalcolaValori.
      Return m_aat_di(i)
    End Get
  End Property

  ''' <summary>
  ''' Diametro esterno relativo al terreno antropico (rinterro) i-esimo.
  ''' </summary>
  Public ReadOnly Property RaatDe(ByVal i As Integer) As Double
    Get
      ' Copied from pa.QaatDe. This value also sets the disturbance height and the Qst diameter
      ' raised along the zone.
      Return m_aat_de(i)
    End Get
  End Property

  ''' <summary>
  ''' Indica se il terreno antropico in teoria si estende oltre la base ma viene
  ''' tagliato per la presenza della zona di influenza della punta.
  ''' </summary>
  Public ReadOnly Property RaatIs(ByVal i As Integer) As Boolean
    Get
      ' True only for flag 0. Flag 1 is set when the index of the previous aat point is at or past
      ' this soil's disturbance limit index.
      If m_aat_is(i) = 0 Then
        Return True
      Else
        Return False
      End If
    End Get
  End Property

  Public ReadOnly Property RaatAb(ByVal i As Integer) As Double
    Get
      ' The same clamped area difference as QaacAb, using the aat diameters.
      Dim Ae = G2d.AreaCerchio(m_aat_de(i))
      Dim Ai = G2d.AreaCerchio(m_aat_di(i))
      Return Math.Max(0.0R, Ae - Ai)
    End Get
  End Property

#End Region

#Region " Strati -> "

  ''' <summary>
  ''' Numero di strati trattati.
  ''' </summary>
  Public ReadOnly Property StNumero() As Integer
    Get
      ' Equals so.NumeroStrati() at computation time. CalcolaValori fails when this count is 0.
      Return m_nst
    End Get
  End Property

  ''' <summary>
  ''' Identificativo dello strato i-esimo.
  ''' </summary>
  Public ReadOnly Property StId(ByVal i As Integer) As String
    Get
      ' Copied from so.IdStratoInd in the sondaggio's own order, whether or not the layer has
      ' points.
      Return m_st_id(i)
    End Get
  End Property

  ''' <summary>
  ''' The first index of the layer's contiguous run of points, or -1 when no point falls in the
  ''' layer.
  ''' </summary>
  Public ReadOnly Property StQc0(ByVal i As Integer) As Integer
    Get
      Return m_st_i0(i)
    End Get
  End Property

  ''' <summary>
  ''' The last index of the run. When a layer appears in two separate runs, only the last run is
  ''' kept.
  ''' </summary>
  Public ReadOnly Property StQc1(ByVal i As Integer) As Integer
    Get
      Return m_st_i1(i)
    End Get
  End Property

#End Region

#Region " Falde -> "

  ''' <summary>
  ''' Numero di falde trattate.
  ''' </summary>
  Public ReadOnly Property FalNumero() As Integer
    Get
      ' Equals so.NumeroFalde(). Files older than version 3 read it from the nfl attribute, or set
      ' it to 0 when that attribute is missing.
      Return m_nfl
    End Get
  End Property

  ''' <summary>
  ''' Identificativo della falda i-esima.
  ''' </summary>
  Public ReadOnly Property FalId(ByVal i As Integer) As String
    Get
      ' Copied from so.IdFaldaInd. Files older than version 3 leave it as Nothing.
      Return m_fl_id(i)
    End Get
  End Property

  ''' <summary>
  ''' The first index of the water table's run of points in m_qc_if, or -1.
  ''' </summary>
  Public ReadOnly Property FalQc0(ByVal i As Integer) As Integer
    Get
      Return m_fl_i0(i)
    End Get
  End Property

  ''' <summary>
  ''' The last index of the same run.
  ''' </summary>
  Public ReadOnly Property FalQc1(ByVal i As Integer) As Integer
    Get
      Return m_fl_i1(i)
    End Get
  End Property

#End Region

#Region " Liquefazione -> "

  ''' <summary>
  ''' Controllo se la quota è liquefatta o meno se è stata calcolata.
  ''' </summary>
  ''' <param name="i">Indice della quota.</param>
  Public Function QcLiqOk(ByVal i As Integer) As Boolean
    ' An unevaluated point (+Infinity) and any factor of 1 or more count as not liquefied. For
    ' example, 1.2 gives True, while 0.8 or the 0 set by TerreniLiquefacibili gives False.
    If Double.IsPositiveInfinity(m_lq_fs(i)) Then Return True
    If m_lq_fs(i) >= 1 Then Return True
    Return False
  End Function

#End Region

  ' ----------------------------------
  ' Ricerche
  ' ------------------------

#Region " Ricerche specifiche in zone -> "

  ''' <summary>
  ''' Ricerca i valori minimo e massimo di sigmav 
  ''' nell'intervallo di quote di discretizzazione considerato.
  ''' </summary>
  ''' <param name="iqc0">Indice iniziale della ricerca.</param>
  ''' <param name="iqc1">Indice finale della ricerca.</param>
  ''' <param name="sv_min">Valore minimo di sigmav.</param>
  ''' <param name="sv_max">Valore massimo di sigmav.</param>
  Public Sub QcMinMaxSigmav(ByVal iqc0 As Integer, ByVal iqc1 As Integer, ByRef sv_min As Double, ByRef sv_max As Double)
    ' The same local variable receives both index outputs, because the indices are thrown away
    ' here.
    Dim i As Integer
    QcMinMaxSigmav(iqc0, iqc1, sv_min, sv_max, i, i)
  End Sub

  ''' <summary>
  ''' Ricerca i valori minimo e massimo di sigmav 
  ''' nell'intervallo di quote di discretizzazione considerato.
  ''' </summary>
  ''' <param name="iqc0">Indice iniziale della ricerca.</param>
  ''' <param name="iqc1">Indice finale della ricerca.</param>
  ''' <param name="sv_min">Valore minimo di sigmav.</param>
  ''' <param name="sv_max">Valore massimo di sigmav.</param>
  ''' <param name="iqc_sv_min">Indice della quota del valore minimo di sigmav.</param>
  ''' <param name="iqc_sv_max">Indice della quota del valore massimo di sigmav.</param>
  Public Sub QcMinMaxSigmav(ByVal iqc0 As Integer, ByVal iqc1 As Integer, ByRef sv_min As Double, ByRef sv_max As Double, ByRef iqc_sv_min As Integer, ByRef iqc_sv_max As Integer)
    Dim i As Integer

    ' When either bound is negative, the outputs stay at value 0 and index -1.
    sv_min = 0
    sv_max = 0
    iqc_sv_min = -1
    iqc_sv_max = -1

    ' When iqc1 is less than iqc0 the loop does not run, and the result is the value at iqc0
    ' alone.
    If iqc0 >= 0 AndAlso iqc1 >= 0 Then

      ' Valori iniziali
      sv_min = m_qc_sv(iqc0)
      sv_max = m_qc_sv(iqc0)
      iqc_sv_min = iqc0
      iqc_sv_max = iqc0

      ' Ricerca con confronto
      For i = iqc0 + 1 To iqc1
        ' The comparisons are strict, so ties keep the first index. For example, values 40, 30, 30
        ' at indices 3 to 5 give a minimum of 30 at index 4 and a maximum of 40 at index 3.
        If sv_min > m_qc_sv(i) Then
          sv_min = m_qc_sv(i)
          iqc_sv_min = i
        End If
        If sv_max < m_qc_sv(i) Then
          sv_max = m_qc_sv(i)
          iqc_sv_max = i
        End If
      Next i

    End If

  End Sub

  ''' <summary>
  ''' Ricerca i valori minimo e massimo di pn 
  ''' nell'intervallo di quote di discretizzazione considerato.
  ''' </summary>
  ''' <param name="iqc0">Indice iniziale della ricerca.</param>
  ''' <param name="iqc1">Indice finale della ricerca.</param>
  ''' <param name="pn_min">Valore minimo di pn.</param>
  ''' <param name="pn_max">Valore massimo di pn.</param>
  Public Sub QcMinMaxPressNeut(ByVal iqc0 As Integer, ByVal iqc1 As Integer, ByRef pn_min As Double, ByRef pn_max As Double)
    ' As in the sigmav overload, one variable receives both discarded indices.
    Dim i As Integer
    QcMinMaxPressNeut(iqc0, iqc1, pn_min, pn_max, i, i)
  End Sub

  ''' <summary>
  ''' Ricerca i valori minimo e massimo di pn 
  ''' nell'intervallo di quote di discretizzazione considerato.
  ''' </summary>
  ''' <param name="iqc0">Indice iniziale della ricerca.</param>
  ''' <param name="iqc1">Indice finale della ricerca.</param>
  ''' <param name="pn_min">Valore minimo di pn.</param>
  ''' <param name="pn_max">Valore massimo di pn.</param>
  ''' <param name="iqc_pn_min">Indice della quota del valore minimo di pn.</param>
  ''' <param name="iqc_pn_max">Indice della quota del valore massimo di pn.</param>
  Public Sub QcMinMaxPressNeut(ByVal iqc0 As Integer, ByVal iqc1 As Integer, ByRef pn_min As Double, ByRef pn_max As Double, ByRef iqc_pn_min As Integer, ByRef iqc_pn_max As Integer)
    Dim i As Integer

    ' The same scan as QcMinMaxSigmav, applied to the neutral pressure array, with the same zero
    ' and -1 defaults for negative bounds.
    pn_min = 0
    pn_max = 0
    iqc_pn_min = -1
    iqc_pn_max = -1

    If iqc0 >= 0 AndAlso iqc1 >= 0 Then

      ' Valori iniziali
      pn_min = m_qc_pn(iqc0)
      pn_max = m_qc_pn(iqc0)
      iqc_pn_min = iqc0
      iqc_pn_max = iqc0

      ' Ricerca con confronto
      For i = iqc0 + 1 To iqc1
        ' Strict comparisons again keep the first index on ties. Pressures raised at liquefied
        ' points take part as raised.
        If pn_min > m_qc_pn(i) Then
          pn_min = m_qc_pn(i)
          iqc_pn_min = i
        End If
        If pn_max < m_qc_pn(i) Then
          pn_max = m_qc_pn(i)
          iqc_pn_max = i
        End If
      Next i

    End If

  End Sub

  ''' <summary>
  ''' Ricerca i valori minimo e massimo di sigma1v 
  ''' nell'intervallo di quote di discretizzazione considerato.
  ''' </summary>
  ''' <param name="iqc0">Indice iniziale della ricerca.</param>
  ''' <param name="iqc1">Indice finale della ricerca.</param>
  ''' <param name="s1v_min">Valore minimo di sigma1v.</param>
  ''' <param name="s1v_max">Valore massimo di sigma1v.</param>
  Public Sub QcMinMaxSigma1v(ByVal iqc0 As Integer, ByVal iqc1 As Integer, ByRef s1v_min As Double, ByRef s1v_max As Double)
    ' One variable receives both discarded indices.
    Dim i As Integer
    QcMinMaxSigma1v(iqc0, iqc1, s1v_min, s1v_max, i, i)
  End Sub

  ''' <summary>
  ''' Ricerca i valori minimo e massimo di sigma1v
  ''' nell'intervallo di quote di discretizzazione considerato.
  ''' </summary>
  ''' <param name="iqc0">Indice iniziale della ricerca.</param>
  ''' <param name="iqc1">Indice finale della ricerca.</param>
  ''' <param name="s1v_min">Valore minimo di sigma1v.</param>
  ''' <param name="s1v_max">Valore massimo di sigma1v.</param>
  ''' <param name="iqc_s1v_min">Indice della quota del valore minimo di sigma1v.</param>
  ''' <param name="iqc_s1v_max">Indice della quota del valore massimo di sigma1v.</param>
  Public Sub QcMinMaxSigma1v(ByVal iqc0 As Integer, ByVal iqc1 As Integer, ByRef s1v_min As Double, ByRef s1v_max As Double, ByRef iqc_s1v_min As Integer, ByRef iqc_s1v_max As Integer)
    Dim i As Integer

    ' Values come from QcTensSigma1v, so every candidate is already clamped at zero.
    s1v_min = 0
    s1v_max = 0
    iqc_s1v_min = -1
    iqc_s1v_max = -1

    If iqc0 >= 0 AndAlso iqc1 >= 0 Then

      ' Valori iniziali
      s1v_min = QcTensSigma1v(iqc0)
      ' The maximum starts from the value at the first index too, so a range made only of
      ' liquefied points gives both a minimum and a maximum of 0.
      s1v_max = QcTensSigma1v(iqc0)
      iqc_s1v_min = iqc0
      iqc_s1v_max = iqc0

      ' Ricerca con confronto
      For i = iqc0 + 1 To iqc1
        ' Each point calls QcTensSigma1v twice, and the same clamped value feeds both the minimum
        ' and the maximum test.
        If s1v_min > QcTensSigma1v(i) Then
          s1v_min = QcTensSigma1v(i)
          iqc_s1v_min = i
        End If
        If s1v_max < QcTensSigma1v(i) Then
          s1v_max = QcTensSigma1v(i)
          iqc_s1v_max = i
        End If
      Next i

    End If

  End Sub

  ''' <summary>
  ''' Indici relativi allo strato associato alla quota i-esima.
  ''' </summary>
  ''' <remarks>
  ''' Se non è stato calcolato iqc0 e iqc1 valgono -1
  ''' ed il valore di ritorno é <c>false</c>.
  ''' </remarks>
  Function StIndDaQc(ByVal iqc As Integer, ByRef ist As Integer, ByRef iqc0 As Integer, ByRef iqc1 As Integer) As Boolean
    ' The layer index is written to ist even when it is negative, so the caller can tell that the
    ' point lies outside every layer.
    ist = m_qc_it(iqc)
    If ist < 0 Then
      iqc0 = -1
      iqc1 = -1
      Return False
    End If
    ' These are the run limits stored by CalcolaValori, and they can hold points outside the pile
    ' span.
    iqc0 = m_st_i0(ist)
    iqc1 = m_st_i1(ist)
    Return True
  End Function

  ''' <summary>
  ''' Indici relativo allo strato associato all'id dato.
  ''' </summary>
  ''' <remarks>
  ''' Se non individuato torna -1.
  ''' </remarks>
  Public Function StIndDaId(ByVal ids As String) As Integer
    ' A linear scan over the first m_nst ids. The first match wins, and -1 is returned when no id
    ' matches or when there are no layers.
    Dim i As Integer = -1
    For j As Integer = 0 To m_nst - 1
      If m_st_id(j) = ids Then
        i = j
        Exit For
      End If
    Next j
    Return i
  End Function

  ''' <summary>
  ''' Indici degli estremi dell'elemento strutturale sul terreno originale
  ''' in grado di trasferire sforzi assiali fino alla base del palo.
  ''' </summary>
  ''' <param name="iqc0">Primo indice dell'elem.</param>
  ''' <param name="iqc1">Secondo indice dell'elem.</param>
  ''' <param name="iqcb">Terzo indice: sezione palo base.</param>
  ''' <returns>
  ''' Il valore di ritorno è <c>false</c>
  ''' se il valore iqcb è al limite della validità oppure riguarda
  ''' terreni anc e non può calcolare indici relativi.
  ''' In questo caso restituisce iqc0=-1, iqc1=-1.
  ''' </returns>
  Public Function StIndiciPaloBase(ByRef iqc0 As Integer, ByRef iqc1 As Integer, ByRef iqcb As Integer) As Boolean
    ' iqcb is always set to m_ipa1, even when the method returns False. This lets a caller see
    ' which base point was used.
    iqc0 = -1
    iqc1 = -1
    iqcb = m_ipa1
    If iqcb < 0 Then Return False
    ' This is the layer at the base point. The base must lie inside a layer for the layer limits
    ' to be returned.
    Dim ist As Integer = m_qc_it(iqcb)
    If ist < 0 Then Return False
    iqc0 = m_st_i0(ist)
    iqc1 = m_st_i1(ist)
    Return True
  End Function

  ''' <summary>
  ''' Indici degli estremi dell'elemento strutturale sul terreno alluvionale ancora presente.
  ''' </summary>
  Public Function StIndiciPaloAlAnc(ByVal iaac As Integer, ByRef iqc0 As Integer, ByRef iqc1 As Integer, ByRef iqcaa As Integer) As Boolean
    ' iqcaa is set before the checks, so it shows the anc point index even on failure.
    iqc0 = -1
    iqc1 = -1
    iqcaa = m_aac_iz(iaac)
    If iqcaa < 0 Then Return False
    Dim ist As Integer = m_qc_it(iqcaa)
    If ist < 0 Then Return False
    iqc0 = m_st_i0(ist)
    iqc1 = m_st_i1(ist)
    Return True
  End Function

  ''' <summary>
  ''' Indici nei terreni anc relativi allo strato di terreno IST.
  ''' </summary>
  Public Function StIndiciPaloAlAnc(ByVal ist As Integer) As Integer()
    ' Collects, in pa's order, the anc soils whose point index falls in the layer's range, both
    ' ends included.
    Dim i0 As Integer = m_st_i0(ist)
    Dim i1 As Integer = m_st_i1(ist)
    Dim v As New List(Of Integer)
    For i As Integer = 0 To m_naac - 1
      Dim j As Integer = m_aac_iz(i)
      If j >= i0 AndAlso j <= i1 Then v.Add(i)
    Next i
    Return v.ToArray
  End Function

  ''' <summary>
  ''' Indici degli estremi dell'elemento strutturale sul terreno antropico (rinterro) ancora presente.
  ''' </summary>
  Public Function StIndiciPaloAlAnt(ByVal iaat As Integer, ByRef iqc0 As Integer, ByRef iqc1 As Integer, ByRef iqcaa As Integer) As Boolean
    ' The same scheme as StIndiciPaloAlAnc, applied to the aat point index.
    iqc0 = -1
    iqc1 = -1
    iqcaa = m_aat_iz(iaat)
    If iqcaa < 0 Then Return False
    Dim ist As Integer = m_qc_it(iqcaa)
    If ist < 0 Then Return False
    iqc0 = m_st_i0(ist)
    iqc1 = m_st_i1(ist)
    Return True
  End Function

  ''' <summary>
  ''' Indici nei terreni antropici relativi allo strato di terreno IST.
  ''' </summary>
  Public Function StIndiciPaloAlAnt(ByVal ist As Integer) As Integer()
    ' Collects the aat soils whose point index falls in the layer's inclusive range.
    Dim i0 As Integer = m_st_i0(ist)
    Dim i1 As Integer = m_st_i1(ist)
    Dim v As New List(Of Integer)
    For i As Integer = 0 To m_naat - 1
      Dim j As Integer = m_aat_iz(i)
      If j >= i0 AndAlso j <= i1 Then v.Add(i)
    Next i
    Return v.ToArray
  End Function

  ''' <summary>
  ''' Indici nelle discretizzazioni del palo coincidenti all'intervallo
  ''' dello strato (se interseca la zona di terreno).
  ''' </summary>
  Public Function StIndiciPaloFusto(ByVal ist As Integer, ByRef iqc0 As Integer, ByRef iqc1 As Integer) As Boolean
    ' Intersects the pile's soil span with the layer's range. The strict rejections demand at
    ' least two shared points. For example, span 2–20 with layer 15–30 gives 15–20, but layer
    ' 20–30 is rejected because 20 is not less than 20.
    iqc0 = -1
    iqc1 = -1
    If m_ipat0 >= m_st_i1(ist) Then Return False
    If m_ipat1 <= m_st_i0(ist) Then Return False
    iqc0 = Math.Max(m_ipat0, m_st_i0(ist))
    iqc1 = Math.Min(m_ipat1, m_st_i1(ist))
    Return True
  End Function

  ''' <summary>
  ''' Indice relativo alla falda associata all'id dato.
  ''' </summary>
  ''' <remarks>
  ''' Se non individuata falda torna -1.
  ''' </remarks>
  Public Function FalIndDaId(ByVal idf As String) As Integer
    ' The same first-match linear scan as StIndDaId, over the water-table ids.
    Dim i As Integer = -1
    For j As Integer = 0 To m_nfl - 1
      If m_fl_id(j) = idf Then
        i = j
        Exit For
      End If
    Next j
    Return i
  End Function

#End Region

  ' ----------------------------------
  ' Calcoli
  ' ------------------------

#Region " Calcolo -> "

  ''' <summary>
  ''' Calcola quote di discretizzazione e valori.
  ''' </summary>
  Friend Function Calcola(ByVal pa As IGeoPalo, ByVal so As IGeoSondaggioVerticale, ByVal pspt As IList(Of IGeoProvaSPT), ByVal pcpt As IList(Of IGeoProvaCPT), ByVal opzc As GeoPalo.OpzCalcolo) As Boolean
    ' The order matters. IntervalloMassimo needs the sorted points from CalcolaQuote, and
    ' CalcolaValori needs the final list. When IntervalloMassimo cannot find its indices it
    ' returns without densifying, and the values are then computed on the coarser list.
    CalcolaQuote(pa, so, opzc)
    IntervalloMassimo(pa, so, opzc)
    If Not CalcolaValori(pa, so, pspt, pcpt, opzc) Then
      Svuota()
      Return False
    End If
    Return True
  End Function

  ''' <summary>
  ''' Calcola i soli valori sulle quote di discretizzazione esistenti.
  ''' </summary>
  Friend Function CalcolaSoloValori(ByVal pa As IGeoPalo, ByVal so As IGeoSondaggioVerticale, ByVal pspt As IList(Of IGeoProvaSPT), ByVal pcpt As IList(Of IGeoProvaCPT), ByVal opzc As GeoPalo.OpzCalcolo) As Boolean
    ' Keeps the existing points and only refills the arrays. An empty list returns False without
    ' calling Svuota.
    If m_qc.Count <= 0 Then Return False
    If Not CalcolaValori(pa, so, pspt, pcpt, opzc) Then
      Svuota()
      Return False
    End If
    Return True
  End Function

  ''' <summary>
  ''' Svuota tutti i valori calcolati.
  ''' </summary>
  Friend Sub Svuota()

    ' Clears the points and resets every array and index. m_cgt and m_cgf keep their last values.
    m_qc.Clear()

    m_dpmed = 0
    m_dpqb = 0
    m_dpqscmed = 0
    m_dpqstmed = 0
    m_dpplmed = 0
    ReDim m_qc_dptmc(-1)
    ReDim m_qc_dptmt(-1)
    ReDim m_qc_dpqsc(-1)
    ReDim m_qc_dpqst(-1)
    ReDim m_qc_dptr(-1)
    ReDim m_qc_sv(-1)
    ReDim m_qc_pn(-1)
    ReDim m_qc_it(-1)
    ReDim m_qc_if(-1)
    ReDim m_qc_nspt(-1)
    ReDim m_qc_qccpt(-1)
    ReDim m_lq_crr(-1)
    ReDim m_lq_csr(-1)
    ReDim m_lq_fs(-1)

    m_ipa0 = -1
    m_ipa1 = -1
    m_ipat0 = -1
    m_ipat1 = -1
    m_izib0 = -1
    m_izib1 = -1

    m_naac = 0
    ReDim m_aac_iz(-1)
    ReDim m_aac_izib0(-1)
    ReDim m_aac_izib1(-1)
    ReDim m_aac_izdqc(-1)
    ReDim m_aac_di(-1)
    ReDim m_aac_de(-1)
    ReDim m_aac_ef(-1)

    m_naat = 0
    ReDim m_aat_iz(-1)
    ReDim m_aat_izdqt(-1)
    ReDim m_aat_di(-1)
    ReDim m_aat_de(-1)
    ReDim m_aat_is(-1)

    m_nst = 0
    ReDim m_st_id(-1)
    ReDim m_st_i0(-1)
    ReDim m_st_i1(-1)

    m_nfl = 0
    ReDim m_fl_id(-1)
    ReDim m_fl_i0(-1)
    ReDim m_fl_i1(-1)

  End Sub

  ''' <summary>
  ''' Quota z globale di un punto a distanza zloc dalla testa lungo l'asse del palo.
  ''' </summary>
  Private Function QuotaZGlobale(ByVal pa As IGeoPalo, ByVal zloc As Double) As Double
    ' Builds the unit vector from P0 to P1 and moves zloc along it. For example, with P0 at
    ' (0,0,0) and P1 at (6,0,-8), length 10, a zloc of 5 gives the point (3,0,-4), so the result
    ' is -4.
    Dim p As G3dPunto
    Dim v As New G3dVettore(pa.P0, pa.P1)
    v.Versore()
    p = pa.P0 + v * zloc
    Return p.z
  End Function

  ''' <summary>
  ''' Calcola le quote notevoli di discretizzazione.
  ''' </summary>
  Private Sub CalcolaQuote(ByVal pa As IGeoPalo, ByVal so As IGeoSondaggioVerticale, ByVal opzc As GeoPalo.OpzCalcolo)
    Dim nqn As Integer
    Dim z0 As Double, z1 As Double
    Dim zq As Double
    Dim zisup As Double, ziinf As Double
    Dim zaac As Double, zaacsup As Double, zaacinf As Double, zaacdqc As Double
    Dim zaat As Double, zaatdqt As Double

    ' Notable elevations that split two regions are added at positions Superiore, Esatta and
    ' Inferiore. Values computed per MatCoordLim can then differ on each side of the same
    ' elevation.
    m_qc.Clear()

    ' Estremi del palo
    m_qc.Add(New MatCoordLim(pa.P0.z, MatCoordLim.TipoPosizione.Esatta))
    ' Head and base are added as Esatta entries with the raw P0.z and P1.z values. CercaIndiciPalo
    ' finds them by exact Double equality.
    m_qc.Add(New MatCoordLim(pa.P1.z, MatCoordLim.TipoPosizione.Esatta))

    ' Quote notevoli del palo
    nqn = pa.QnNum
    ' The pa(i) values are distances along the axis from the head. They become global z through
    ' QuotaZGlobale before being stored.
    If nqn > 0 Then
      For i As Integer = 0 To nqn - 1
        zq = QuotaZGlobale(pa, pa(i))
        m_qc.Add(New MatCoordLim(zq, MatCoordLim.TipoPosizione.Superiore))
        m_qc.Add(New MatCoordLim(zq, MatCoordLim.TipoPosizione.Esatta))
        m_qc.Add(New MatCoordLim(zq, MatCoordLim.TipoPosizione.Inferiore))
      Next i
    End If

    ' Zona di influenza della punta
    If opzc.QbNDInfluSup > 0 OrElse opzc.QbNDInfluInf > 0 Then
      ' Points are added only when an influence factor is positive. When both factors are 0,
      ' CercaIndiciZonaBase still succeeds, because both limits then fall on the base point.
      QuoteInfluenzaQb(pa, opzc.QbNDInfluSup, opzc.QbNDInfluInf, zisup, ziinf)
      m_qc.Add(New MatCoordLim(zisup, MatCoordLim.TipoPosizione.Esatta))
      m_qc.Add(New MatCoordLim(ziinf, MatCoordLim.TipoPosizione.Esatta))
    End If

    ' Terreni anc
    For i As Integer = 0 To pa.QaacNum - 1
      ' Adds the anc elevation as an Esatta point. CalcolaValori later locates it by exact
      ' equality.
      zaac = QuotaZGlobale(pa, pa.QaacZ(i))
      m_qc.Add(New MatCoordLim(zaac, MatCoordLim.TipoPosizione.Esatta))
      If opzc.QaacNDInfluSup > 0 OrElse opzc.QaacNDInfluInf > 0 Then
        QuoteInfluenzaQaac(pa, i, opzc.QaacNDInfluSup, opzc.QaacNDInfluInf, zaacsup, zaacinf)
        m_qc.Add(New MatCoordLim(zaacsup, MatCoordLim.TipoPosizione.Esatta))
        m_qc.Add(New MatCoordLim(zaacinf, MatCoordLim.TipoPosizione.Esatta))
      End If
      ' The disturbance limit is added as Esatta and Inferiore. The Esatta entry is what
      ' CercaIndiciZonaQaacDistQc searches for.
      If opzc.QaacNDDistuQc > 0 Then
        zaacdqc = QuotaDisturboQaac(pa, i, opzc.QaacNDDistuQc)
        m_qc.Add(New MatCoordLim(zaacdqc, MatCoordLim.TipoPosizione.Esatta))
        m_qc.Add(New MatCoordLim(zaacdqc, MatCoordLim.TipoPosizione.Inferiore))
      End If
    Next i

    ' Terreni antropici
    For i As Integer = 0 To pa.QaatNum - 1
      zaat = QuotaZGlobale(pa, pa.QaatZ(i))
      m_qc.Add(New MatCoordLim(zaat, MatCoordLim.TipoPosizione.Esatta))
      ' For aat soils the disturbance limit lies above the soil, so the extra entry is Superiore
      ' rather than Inferiore.
      If opzc.QaatNDDistuQt > 0 Then
        zaatdqt = QuotaDisturboQaat(pa, i, opzc.QaatNDDistuQt)
        m_qc.Add(New MatCoordLim(zaatdqt, MatCoordLim.TipoPosizione.Esatta))
        m_qc.Add(New MatCoordLim(zaatdqt, MatCoordLim.TipoPosizione.Superiore))
      End If
    Next i

    ' Strati
    For i As Integer = 0 To so.NumeroStrati() - 1
      ' Both limits of every layer get all three positions, including layers outside the pile.
      so.ZStratoInd(i, z0, z1)
      m_qc.Add(New MatCoordLim(z0, MatCoordLim.TipoPosizione.Superiore))
      m_qc.Add(New MatCoordLim(z0, MatCoordLim.TipoPosizione.Esatta))
      m_qc.Add(New MatCoordLim(z0, MatCoordLim.TipoPosizione.Inferiore))
      m_qc.Add(New MatCoordLim(z1, MatCoordLim.TipoPosizione.Superiore))
      m_qc.Add(New MatCoordLim(z1, MatCoordLim.TipoPosizione.Esatta))
      m_qc.Add(New MatCoordLim(z1, MatCoordLim.TipoPosizione.Inferiore))
    Next i

    ' Falde
    For i As Integer = 0 To so.NumeroFalde() - 1
      ' Water-table limits get the same treatment, so that so.DatiQuotaZ can return different
      ' values just above and below each limit.
      so.ZFaldaInd(i, z0, z1)
      m_qc.Add(New MatCoordLim(z0, MatCoordLim.TipoPosizione.Superiore))
      m_qc.Add(New MatCoordLim(z0, MatCoordLim.TipoPosizione.Esatta))
      m_qc.Add(New MatCoordLim(z0, MatCoordLim.TipoPosizione.Inferiore))
      m_qc.Add(New MatCoordLim(z1, MatCoordLim.TipoPosizione.Superiore))
      m_qc.Add(New MatCoordLim(z1, MatCoordLim.TipoPosizione.Esatta))
      m_qc.Add(New MatCoordLim(z1, MatCoordLim.TipoPosizione.Inferiore))
    Next i

    ' Ordina ed elimina i doppi
    m_qc.Sort(New MatCoordLim.ConfrontaDecr())
    ' Sources that coincide, such as a layer limit at the pile base, collapse into one entry here.
    ' This keeps the exact-value searches that follow on a single index.
    Sda.VetEliminaUgualiConsecutivi(Of MatCoordLim)(m_qc)

  End Sub

  ''' <summary>
  ''' Quote superiore ed inferiore della zona di influenza della punta.
  ''' </summary>
  Private Sub QuoteInfluenzaQb(ByVal pa As IGeoPalo, ByVal qdnds As Double, ByVal qdndi As Double, ByRef zisup As Double, ByRef ziinf As Double)
    ' Both limits are scaled by the tip diameter. The upper one is clamped between base and head,
    ' and the lower one is capped at the base. For example, base -20, head 0, diameter 0.8 and
    ' factors 3 and 1 give -17.6 and -20.8.
    Dim d As Double = pa.QbDiametro()
    zisup = pa.P1.z + qdnds * d
    ziinf = pa.P1.z - qdndi * d
    ' With a large upper factor, such as 30 × 0.8 = 24, the upper limit would be 4 and is clamped
    ' to the head at 0.
    zisup = Math.Min(Math.Max(zisup, pa.P1.z), pa.P0.z)
    ziinf = Math.Min(ziinf, pa.P1.z)
  End Sub

  ''' <summary>
  ''' Quote superiore ed inferiore della zona di influenza del terreno anc i-esimo.
  ''' </summary>
  Private Sub QuoteInfluenzaQaac(ByVal pa As IGeoPalo, ByVal iaac As Integer, ByVal qdnds As Double, ByVal qdndi As Double, ByRef zisup As Double, ByRef ziinf As Double)
    Dim d As Double
    ' Uses the anc outer diameter. Here the upper limit is capped at the head and the lower limit
    ' is raised to at least the base, so both stay on the pile.
    Dim z As Double = QuotaZGlobale(pa, pa.QaacZ(iaac))
    d = pa.QaacDe(iaac)
    zisup = z + qdnds * d
    ziinf = z - qdndi * d
    zisup = Math.Min(zisup, pa.P0.z)
    ziinf = Math.Max(ziinf, pa.P1.z)
  End Sub

  ''' <summary>
  ''' Quota limite della zona di disturbo del terreno anc i-esimo.
  ''' </summary>
  Private Function QuotaDisturboQaac(ByVal pa As IGeoPalo, ByVal iaac As Integer, ByVal qanddsc As Double) As Double
    Dim d As Double
    ' Goes downward from the anc elevation. For example, elevation -5, De 1.2 and factor 2 give
    ' -7.4, raised to the base if the base is higher.
    Dim z As Double = QuotaZGlobale(pa, pa.QaacZ(iaac))
    d = pa.QaacDe(iaac)
    Dim zd As Double = z - qanddsc * d
    Return Math.Max(zd, pa.P1.z)
  End Function

  ''' <summary>
  ''' Quota limite della zona di disturbo del terreno antropico i-esimo.
  ''' </summary>
  Private Function QuotaDisturboQaat(ByVal pa As IGeoPalo, ByVal iaat As Integer, ByVal qanddst As Double) As Double
    Dim d As Double
    ' Goes upward from the aat elevation. For example, elevation -6, De 1.0 and factor 1.5 give
    ' -4.5, lowered to the head if the head is lower.
    Dim z As Double = QuotaZGlobale(pa, pa.QaatZ(iaat))
    d = pa.QaatDe(iaat)
    Dim zd As Double = z + qanddst * d
    Return Math.Min(zd, pa.P0.z)
  End Function

  ''' <summary>
  ''' Infittisce la discretizzazione in modo che l'intervallo tra due quote
  ''' consecutive non superi il valore massimo.
  ''' </summary>
  Private Sub IntervalloMassimo(ByVal pa As IGeoPalo, ByVal so As IGeoSondaggioVerticale, ByVal opzc As GeoPalo.OpzCalcolo)
    ' Runs before the values exist, so it calls CercaIndiciPalo with daval False. That looks up
    ' layers directly from so rather than from m_qc_it.
    Dim dzmax As Double = opzc.DzMax
    Dim iqc As Integer
    Dim ipa0 As Integer, ipa1 As Integer, ipat0 As Integer, ipat1 As Integer
    If Not CercaIndiciPalo(pa, so, False, ipa0, ipa1, ipat0, ipat1) Then Return
    Dim izib0 As Integer, izib1 As Integer
    If Not CercaIndiciZonaBase(pa, opzc.QbNDInfluSup, opzc.QbNDInfluInf, izib0, izib1) Then Return

    ' Widens the range to include the tip influence zone, which can extend below the soil span.
    ipat0 = Math.Min(ipat0, izib0)
    ipat1 = Math.Max(ipat1, izib1)
    ' n counts the original points. The loop therefore visits n - 1 original intervals, while iqc
    ' moves past the points it inserts.
    Dim n As Integer = ipat1 - ipat0 + 1

    iqc = ipat0
    Dim dz As Double
    Dim r As Double
    Dim nins As Integer
    For j As Integer = ipat0 To ipat0 + n - 2
      dz = m_qc(iqc + 1).Coordinata - m_qc(iqc).Coordinata
      ' For example, a dz of -2.5 with dzmax 1 gives r = 2.5 and 2 inserts, each step -0.833. A dz
      ' of -3 gives an integer r of 3, so again 2 inserts with a step of -1. No interval ends up
      ' longer than dzmax.
      If Math.Abs(dz) > dzmax Then
        r = Math.Abs(dz) / dzmax
        nins = 0
        If Math.Floor(r) = r Then
          nins = Convert.ToInt32(Math.Floor(r)) - 1
        Else
          nins = Convert.ToInt32(Math.Floor(r))
        End If
        ' The step keeps the sign of dz, so inserted points follow the existing order and the list
        ' stays sorted.
        r = dz / (nins + 1)
        For k As Integer = 1 To nins
          m_qc.Insert(iqc + k, New MatCoordLim(m_qc(iqc).Coordinata + k * r, MatCoordLim.TipoPosizione.Esatta))
        Next k
        ' Skips the inserted points, so the next pass measures the next original interval.
        iqc += nins
      End If
      iqc += 1
    Next j

  End Sub

  ''' <summary>
  ''' Ricerca gli indici di testa e base del palo e del fusto nel terreno.
  ''' </summary>
  Private Function CercaIndiciPalo(ByVal pa As IGeoPalo, ByVal so As IGeoSondaggioVerticale, ByVal daval As Boolean, ByRef ipa0 As Integer, ByRef ipa1 As Integer, ByRef ipat0 As Integer, ByRef ipat1 As Integer) As Boolean
    Dim ist As Integer

    ' All four outputs are -1 until found, and any failure leaves the ones not yet found at -1.
    ipa0 = -1
    ipa1 = -1
    ipat0 = -1
    ipat1 = -1

    ' Takes the first Esatta point at exactly pa.P0.z.
    For i As Integer = 0 To m_qc.Count - 1
      If m_qc(i).Coordinata = pa.P0.z AndAlso m_qc(i).Posizione = MatCoordLim.TipoPosizione.Esatta Then
        ipa0 = i
        Exit For
      End If
    Next i
    If ipa0 < 0 Then Return False

    ' Scans back from the end and stops above ipa0, so the base index is always greater than the
    ' head index.
    For i As Integer = m_qc.Count - 1 To ipa0 + 1 Step -1
      If m_qc(i).Coordinata = pa.P1.z AndAlso m_qc(i).Posizione = MatCoordLim.TipoPosizione.Esatta Then
        ipa1 = i
        Exit For
      End If
    Next i
    If ipa1 < 0 Then Return False

    ' With daval True, the layer indices already stored in m_qc_it decide. Otherwise only Esatta
    ' points are tested with Geo.IndiceStratoQuota.
    If daval Then
      For i As Integer = ipa0 To ipa1
        If m_qc_it(i) >= 0 Then
          ipat0 = i
          Exit For
        End If
      Next i
      For i As Integer = ipa1 To ipa0 Step -1
        If m_qc_it(i) >= 0 Then
          ipat1 = i
          Exit For
        End If
      Next i
    Else
      For i As Integer = ipa0 To ipa1
        If m_qc(i).Posizione = MatCoordLim.TipoPosizione.Esatta Then
          ist = Geo.IndiceStratoQuota(so, m_qc(i).Coordinata)
          If ist >= 0 Then
            ipat0 = i
            Exit For
          End If
        End If
      Next i
      For i As Integer = ipa1 To ipa0 Step -1
        If m_qc(i).Posizione = MatCoordLim.TipoPosizione.Esatta Then
          ist = Geo.IndiceStratoQuota(so, m_qc(i).Coordinata)
          If ist >= 0 Then
            ipat1 = i
            Exit For
          End If
        End If
      Next i
    End If

    ' Fails when no point between head and base lies in a layer.
    If ipat0 < 0 OrElse ipat1 < 0 Then Return False
    Return True
  End Function

  ''' <summary>
  ''' Ricerca gli indici della zona di influenza della punta.
  ''' </summary>
  Private Function CercaIndiciZonaBase(ByVal pa As IGeoPalo, ByVal qdnds As Double, ByVal qdndi As Double, ByRef izib0 As Integer, ByRef izib1 As Integer) As Boolean
    ' Recomputes the limits with the same function CalcolaQuote used. The Double values therefore
    ' match exactly what was inserted.
    izib0 = -1
    izib1 = -1

    Dim zisup As Double, ziinf As Double
    QuoteInfluenzaQb(pa, qdnds, qdndi, zisup, ziinf)

    ' The upper limit is the first match from the top, and the lower limit is the last match
    ' scanning up from the end.
    For i As Integer = 0 To m_qc.Count - 1
      If m_qc(i).Coordinata = zisup AndAlso m_qc(i).Posizione = MatCoordLim.TipoPosizione.Esatta Then
        izib0 = i
        Exit For
      End If
    Next i
    If izib0 < 0 Then Return False

    For i As Integer = m_qc.Count - 1 To izib0 Step -1
      If m_qc(i).Coordinata = ziinf AndAlso m_qc(i).Posizione = MatCoordLim.TipoPosizione.Esatta Then
        izib1 = i
        Exit For
      End If
    Next i
    If izib1 < 0 Then Return False

    Return True
  End Function

  ''' <summary>
  ''' Ricerca gli indici della zona di influenza del terreno anc i-esimo.
  ''' </summary>
  Private Function CercaIndiciZonaQaac(ByVal pa As IGeoPalo, ByVal iaac As Integer, ByVal qdnds As Double, ByVal qdndi As Double, ByRef izib0 As Integer, ByRef izib1 As Integer) As Boolean
    ' When both factors are 0, the limits equal the anc elevation itself, or the head or base
    ' after clamping, which are already present as Esatta points.
    izib0 = -1
    izib1 = -1

    Dim zisup As Double, ziinf As Double
    QuoteInfluenzaQaac(pa, iaac, qdnds, qdndi, zisup, ziinf)

    For i As Integer = 0 To m_qc.Count - 1
      If m_qc(i).Coordinata = zisup AndAlso m_qc(i).Posizione = MatCoordLim.TipoPosizione.Esatta Then
        izib0 = i
        Exit For
      End If
    Next i
    If izib0 < 0 Then Return False

    For i As Integer = m_qc.Count - 1 To izib0 Step -1
      If m_qc(i).Coordinata = ziinf AndAlso m_qc(i).Posizione = MatCoordLim.TipoPosizione.Esatta Then
        izib1 = i
        Exit For
      End If
    Next i
    If izib1 < 0 Then Return False

    Return True
  End Function

  ''' <summary>
  ''' Ricerca l'indice della quota limite di disturbo del terreno anc i-esimo.
  ''' </summary>
  Private Function CercaIndiciZonaQaacDistQc(ByVal pa As IGeoPalo, ByVal iaac As Integer, ByVal qanddsc As Double, ByRef izdqc As Integer) As Boolean
    ' Uses the same QuotaDisturboQaac call as CalcolaQuote, so an exact match is expected. When
    ' the factor is 0 the limit is the anc elevation, or the base if higher.
    izdqc = -1
    Dim zd As Double = QuotaDisturboQaac(pa, iaac, qanddsc)
    For i As Integer = 0 To m_qc.Count - 1
      If m_qc(i).Coordinata = zd AndAlso m_qc(i).Posizione = MatCoordLim.TipoPosizione.Esatta Then
        izdqc = i
        Exit For
      End If
    Next i
    If izdqc < 0 Then Return False
    Return True
  End Function

  ''' <summary>
  ''' Ricerca l'indice della quota limite di disturbo del terreno antropico i-esimo.
  ''' </summary>
  Private Function CercaIndiciZonaQaatDistQt(ByVal pa As IGeoPalo, ByVal iaat As Integer, ByVal qanddst As Double, ByRef izdqc As Integer) As Boolean
    ' This mirrors the anc version using QuotaDisturboQaat. A factor of 0 gives the aat elevation,
    ' or the head if lower.
    izdqc = -1
    Dim zd As Double = QuotaDisturboQaat(pa, iaat, qanddst)
    For i As Integer = 0 To m_qc.Count - 1
      If m_qc(i).Coordinata = zd AndAlso m_qc(i).Posizione = MatCoordLim.TipoPosizione.Esatta Then
        izdqc = i
        Exit For
      End If
    Next i
    If izdqc < 0 Then Return False
    Return True
  End Function

  ''' <summary>
  ''' Calcola i valori nelle quote di discretizzazione.
  ''' </summary>
  Private Function CalcolaValori(ByVal pa As IGeoPalo, ByVal so As IGeoSondaggioVerticale, ByVal pspt As IList(Of IGeoProvaSPT), ByVal pcpt As IList(Of IGeoProvaCPT), ByVal opzc As GeoPalo.OpzCalcolo) As Boolean
    Dim sv As Double, pn As Double
    Dim it As Integer, ifl As Integer
    Dim zaac As Double, zaat As Double
    Dim ist As Integer, ist0 As Integer
    Dim ifa As Integer, ifa0 As Integer
    Dim dl As MatCoordLim
    Dim t As Double, d As Double
    Dim z As Double
    Dim st As GeoTerreno
    Dim s1v As Double
    Dim crr As Double
    Dim crrok As Boolean

    ' Coefficienti
    m_cgt = 1
    m_cgf = 1
    If opzc.UsaFsAzioni Then
      m_cgt *= opzc.FsAzioni.GammaG1Fav
      m_cgf *= opzc.FsAzioni.GammaG1Fav
    End If
    If opzc.UsaFsTerreno Then
      m_cgt /= opzc.FsTerreno.GammaGt
      m_cgf /= opzc.FsTerreno.GammaGt
    End If

    ' Tensioni, strati e falde per quota
    If m_qc_sv.Length <> m_qc.Count Then ReDim m_qc_sv(m_qc.Count - 1)
    ' Arrays are resized only when their length differs, and ReDim without Preserve clears them.
    ' Every entry is then overwritten by the loop below.
    If m_qc_pn.Length <> m_qc.Count Then ReDim m_qc_pn(m_qc.Count - 1)
    If m_qc_it.Length <> m_qc.Count Then ReDim m_qc_it(m_qc.Count - 1)
    If m_qc_if.Length <> m_qc.Count Then ReDim m_qc_if(m_qc.Count - 1)
    For i As Integer = 0 To m_qc.Count - 1
      ' The whole MatCoordLim is passed, so the position as well as the elevation can affect the
      ' returned stress, pressure and indices.
      so.DatiQuotaZ(m_qc(i), m_cgt, m_cgf, sv, pn, it, ifl)
      m_qc_sv(i) = sv
      m_qc_pn(i) = pn
      m_qc_it(i) = it
      m_qc_if(i) = ifl
    Next i

    ' Indici principali
    If Not CercaIndiciPalo(pa, so, True, m_ipa0, m_ipa1, m_ipat0, m_ipat1) Then Return False
    If Not CercaIndiciZonaBase(pa, opzc.QbNDInfluSup, opzc.QbNDInfluInf, m_izib0, m_izib1) Then Return False

    ' Terreni anc
    m_naac = pa.QaacNum
    If m_aac_iz.Length <> m_naac Then ReDim m_aac_iz(m_naac - 1)
    If m_aac_izib0.Length <> m_naac Then ReDim m_aac_izib0(m_naac - 1)
    If m_aac_izib1.Length <> m_naac Then ReDim m_aac_izib1(m_naac - 1)
    If m_aac_izdqc.Length <> m_naac Then ReDim m_aac_izdqc(m_naac - 1)
    If m_aac_di.Length <> m_naac Then ReDim m_aac_di(m_naac - 1)
    If m_aac_de.Length <> m_naac Then ReDim m_aac_de(m_naac - 1)
    If m_aac_ef.Length <> m_naac Then ReDim m_aac_ef(m_naac - 1)
    For k As Integer = 0 To m_naac - 1
      m_aac_iz(k) = -1
      m_aac_izib0(k) = -1
      m_aac_izib1(k) = -1
      m_aac_izdqc(k) = -1
      m_aac_di(k) = pa.QaacDi(k)
      m_aac_de(k) = pa.QaacDe(k)
      m_aac_ef(k) = 0
      zaac = QuotaZGlobale(pa, pa.QaacZ(k))
      ' A missing exact match leaves the index at -1 without failing. The influence and
      ' disturbance lookups below, however, abort the whole computation when they fail.
      For i As Integer = 0 To m_qc.Count - 1
        If m_qc(i).Posizione = MatCoordLim.TipoPosizione.Esatta AndAlso m_qc(i).Coordinata = zaac Then
          m_aac_iz(k) = i
          Exit For
        End If
      Next i
      If Not CercaIndiciZonaQaac(pa, k, opzc.QaacNDInfluSup, opzc.QaacNDInfluInf, m_aac_izib0(k), m_aac_izib1(k)) Then Return False
      If Not CercaIndiciZonaQaacDistQc(pa, k, opzc.QaacNDDistuQc, m_aac_izdqc(k)) Then Return False
    Next k

    ' Terreni antropici
    m_naat = pa.QaatNum
    If m_aat_iz.Length <> m_naat Then ReDim m_aat_iz(m_naat - 1)
    If m_aat_izdqt.Length <> m_naat Then ReDim m_aat_izdqt(m_naat - 1)
    If m_aat_di.Length <> m_naat Then ReDim m_aat_di(m_naat - 1)
    If m_aat_de.Length <> m_naat Then ReDim m_aat_de(m_naat - 1)
    If m_aat_is.Length <> m_naat Then ReDim m_aat_is(m_naat - 1)
    For k As Integer = 0 To m_naat - 1
      m_aat_iz(k) = -1
      m_aat_izdqt(k) = -1
      m_aat_di(k) = pa.QaatDi(k)
      m_aat_de(k) = pa.QaatDe(k)
      m_aat_is(k) = 0
      zaat = QuotaZGlobale(pa, pa.QaatZ(k))
      For i As Integer = 0 To m_qc.Count - 1
        If m_qc(i).Posizione = MatCoordLim.TipoPosizione.Esatta AndAlso m_qc(i).Coordinata = zaat Then
          m_aat_iz(k) = i
          Exit For
        End If
      Next i
      If Not CercaIndiciZonaQaatDistQt(pa, k, opzc.QaatNDDistuQt, m_aat_izdqt(k)) Then Return False
    Next k

    ' Strati
    m_nst = so.NumeroStrati()
    ' With no layers there is nothing to index, and the computation fails.
    If m_nst <= 0 Then Return False
    If m_st_i0.Length <> m_nst Then ReDim m_st_i0(m_nst - 1)
    If m_st_i1.Length <> m_nst Then ReDim m_st_i1(m_nst - 1)
    For i As Integer = 0 To m_nst - 1
      m_st_i0(i) = -1
      m_st_i1(i) = -1
    Next i
    ' A run-length pass over m_qc_it. A change of index closes the previous run. For example,
    ' indices -1, 0, 0, 1, 1, 1 give layer 0 the range 1–2 and layer 1 the range 3–5, while -1
    ' points start no run.
    ist = -1
    ist0 = -1
    For i As Integer = 0 To m_qc.Count - 1
      If ist < 0 Then
        ist = m_qc_it(i)
        ist0 = i
      ElseIf m_qc_it(i) <> ist Then
        m_st_i0(ist) = ist0
        m_st_i1(ist) = i - 1
        ist = m_qc_it(i)
        ist0 = i
      End If
    Next i
    ' Closes the run still open at the last point.
    If ist >= 0 Then
      m_st_i0(ist) = ist0
      m_st_i1(ist) = m_qc.Count - 1
    End If
    ' The ids follow the sondaggio's own order and do not depend on whether the layer has points.
    If m_st_id.Length <> m_nst Then ReDim m_st_id(m_nst - 1)
    For i As Integer = 0 To m_nst - 1
      m_st_id(i) = so.IdStratoInd(i)
    Next i

    ' Falde
    m_nfl = so.NumeroFalde()
    If m_fl_i0.Length <> m_nfl Then ReDim m_fl_i0(m_nfl - 1)
    If m_fl_i1.Length <> m_nfl Then ReDim m_fl_i1(m_nfl - 1)
    For i As Integer = 0 To m_nfl - 1
      m_fl_i0(i) = -1
      m_fl_i1(i) = -1
    Next i
    ' The same run-length scheme, applied to the water-table indices.
    ifa = -1
    ifa0 = -1
    For i As Integer = 0 To m_qc.Count - 1
      If ifa < 0 Then
        ifa = m_qc_if(i)
        ifa0 = i
      ElseIf m_qc_if(i) <> ifa Then
        m_fl_i0(ifa) = ifa0
        m_fl_i1(ifa) = i - 1
        ifa = m_qc_if(i)
        ifa0 = i
      End If
    Next i
    If ifa >= 0 Then
      m_fl_i0(ifa) = ifa0
      m_fl_i1(ifa) = m_qc.Count - 1
    End If
    If m_fl_id.Length <> m_nfl Then ReDim m_fl_id(m_nfl - 1)
    For i As Integer = 0 To m_nfl - 1
      m_fl_id(i) = so.IdFaldaInd(i)
    Next i

    ' Diametri del palo
    m_dpmed = pa.Diametro()
    m_dpqb = pa.QbDiametro()
    ' All three average diameters copy the pile diameter, which QcDiamPaloQstMed's summary refers
    ' to.
    m_dpqscmed = m_dpmed
    m_dpqstmed = m_dpqscmed
    m_dpplmed = m_dpqscmed

    If m_qc_dptmc.Length <> m_qc.Count Then ReDim m_qc_dptmc(m_qc.Count - 1)
    If m_qc_dptmt.Length <> m_qc.Count Then ReDim m_qc_dptmt(m_qc.Count - 1)
    If m_qc_dpqsc.Length <> m_qc.Count Then ReDim m_qc_dpqsc(m_qc.Count - 1)
    If m_qc_dpqst.Length <> m_qc.Count Then ReDim m_qc_dpqst(m_qc.Count - 1)
    If m_qc_dptr.Length <> m_qc.Count Then ReDim m_qc_dptr(m_qc.Count - 1)

    ' Prove
    If m_qc_nspt.Length <> pspt.Count Then ReDim m_qc_nspt(pspt.Count - 1)
    ' Rows of the right length are reused and all their values are overwritten below. Missing or
    ' wrongly sized rows are replaced.
    For i As Integer = 0 To m_qc_nspt.Length - 1
      If m_qc_nspt(i) Is Nothing OrElse m_qc_nspt(i).Length <> m_qc.Count Then
        m_qc_nspt(i) = New Double(m_qc.Count - 1) {}
      End If
    Next i
    If m_qc_qccpt.Length <> pcpt.Count Then ReDim m_qc_qccpt(pcpt.Count - 1)
    For i As Integer = 0 To m_qc_qccpt.Length - 1
      If m_qc_qccpt(i) Is Nothing OrElse m_qc_qccpt(i).Length <> m_qc.Count Then
        m_qc_qccpt(i) = New Double(m_qc.Count - 1) {}
      End If
    Next i

    For i As Integer = 0 To m_qc.Count - 1
      m_qc_dptmc(i) = Geo.TipoMatAttrito.Terreno
      m_qc_dptmt(i) = Geo.TipoMatAttrito.Terreno
      m_qc_dpqsc(i) = 0
      m_qc_dpqst(i) = 0
      m_qc_dptr(i) = 0
      ' Only a pile whose head lies above its base gets diameters. Otherwise every point keeps
      ' zero diameters and Terreno.
      If pa.P0.z > pa.P1.z Then
        ' The head counts at positions Esatta and Inferiore, the base at Esatta and Superiore, and
        ' interior points at any position. Superiore at the head and Inferiore at the base stay
        ' outside with zero diameters.
        If (m_qc(i).Coordinata = pa.P0.z AndAlso (m_qc(i).Posizione = MatCoordLim.TipoPosizione.Esatta OrElse m_qc(i).Posizione = MatCoordLim.TipoPosizione.Inferiore)) OrElse _
           (m_qc(i).Coordinata = pa.P1.z AndAlso (m_qc(i).Posizione = MatCoordLim.TipoPosizione.Esatta OrElse m_qc(i).Posizione = MatCoordLim.TipoPosizione.Superiore)) OrElse _
           (m_qc(i).Coordinata < pa.P0.z AndAlso m_qc(i).Coordinata > pa.P1.z) Then
          ' GeoPalo.DistanzaLungoPalo turns the point into the argument used by all four pile
          ' lookups.
          dl = GeoPalo.DistanzaLungoPalo(pa, m_qc(i))
          m_qc_dptmc(i) = pa.QsMatAttrito(dl)
          m_qc_dptmt(i) = m_qc_dptmc(i)
          m_qc_dpqsc(i) = pa.QscDiametro(dl)
          m_qc_dpqst(i) = pa.QstDiametro(dl)
          m_qc_dptr(i) = pa.PlDiametro(dl)
        End If
      End If
      ' Test values are read by elevation only, so the three positions at one elevation get the
      ' same reading.
      For ip As Integer = 0 To pspt.Count - 1
        m_qc_nspt(ip)(i) = Geo.NQuota(pspt(ip), m_qc(i).Coordinata)
      Next ip
      For ip As Integer = 0 To pcpt.Count - 1
        m_qc_qccpt(ip)(i) = Geo.QcQuota(pcpt(ip), m_qc(i).Coordinata)
      Next ip
    Next i

    ' Effetto dei terreni anc sul diametro laterale
    For i As Integer = 0 To m_naac - 2
      ' Flag 1 is set when the next anc point's index is at or before this soil's disturbance
      ' limit index, meaning the next soil starts inside the zone.
      If m_aac_iz(i + 1) <= m_aac_izdqc(i) Then m_aac_ef(i) = 1
    Next i
    ' The last soil gets flag 2 when the base index is at or before its disturbance limit index.
    If m_naac > 0 AndAlso m_ipa1 <= m_aac_izdqc(m_naac - 1) Then
      m_aac_ef(m_naac - 1) = 2
    End If
    For i As Integer = 0 To m_naac - 1
      ' Handles only soils whose own point comes at or before its disturbance limit.
      If m_aac_iz(i) <= m_aac_izdqc(i) Then
        ' Skips a zero-height zone, such as a disturbance factor of 0 that puts the limit on the
        ' soil point itself.
        If m_qc(m_aac_iz(i)).Coordinata <= m_qc(m_aac_izdqc(i)).Coordinata Then Continue For
        ' With flag 0, the lateral diameter is set to 0 from the soil point to the disturbance
        ' limit, both ends included.
        If m_aac_ef(i) = 0 Then
          For j As Integer = m_aac_iz(i) To m_aac_izdqc(i)
            m_qc_dpqsc(j) = 0
          Next j
        ElseIf m_aac_ef(i) = 1 AndAlso i < m_naac - 1 Then
          ' Requires the next soil to lie lower. Then De is interpolated by elevation. For
          ' example, De 1.0 at -2 and 1.4 at -6 give 1.1 at -3. A point is raised only if the
          ' result is larger, and its material becomes Terreno.
          If m_qc(m_aac_iz(i + 1)).Coordinata - m_qc(m_aac_iz(i)).Coordinata < 0 Then
            For j As Integer = m_aac_iz(i) To m_aac_iz(i + 1)
              t = (m_qc(j).Coordinata - m_qc(m_aac_iz(i)).Coordinata) / (m_qc(m_aac_iz(i + 1)).Coordinata - m_qc(m_aac_iz(i)).Coordinata)
              d = m_aac_de(i) + t * (m_aac_de(i + 1) - m_aac_de(i))
              If m_qc_dpqsc(j) < d Then
                m_qc_dpqsc(j) = d
                m_qc_dptmc(j) = Geo.TipoMatAttrito.Terreno
              End If
            Next j
          End If
        End If
      End If
    Next i

    ' Effetto dei terreni antropici sul diametro laterale
    If m_naat > 0 Then
      ' Walks from the last aat soil down to index 1, comparing each soil's disturbance limit with
      ' the previous soil's point. Soil 0 never gets flag 1.
      For i As Integer = m_naat - 1 To 1 Step -1
        If m_aat_iz(i - 1) >= m_aat_izdqt(i) Then m_aat_is(i) = 1
      Next i
    End If
    For i As Integer = 0 To m_naat - 1
      If m_aat_iz(i) >= m_aat_izdqt(i) Then
        ' Skips a zero-height zone, where the limit coincides with the aat point.
        If m_qc(m_aat_iz(i)).Coordinata >= m_qc(m_aat_izdqt(i)).Coordinata Then Continue For
        ' With flag 0, Qst is raised to De over the zone from the upper limit down to the soil
        ' point. For example, a pile diameter of 0.8 and De 1.2 give 1.2 throughout.
        If m_aat_is(i) = 0 Then
          For j As Integer = m_aat_izdqt(i) To m_aat_iz(i)
            d = m_aat_de(i)
            If m_qc_dpqst(j) < d Then
              m_qc_dpqst(j) = d
              m_qc_dptmt(j) = Geo.TipoMatAttrito.Terreno
            End If
          Next j
        ElseIf m_aat_is(i) = 1 AndAlso i > 0 Then
          ' Requires the previous soil to lie higher. De is then interpolated from it, for example
          ' 0.9 at -3 and 1.3 at -5 give 1.1 at -4, and Qst is raised only where this is larger.
          If m_qc(m_aat_iz(i - 1)).Coordinata - m_qc(m_aat_iz(i)).Coordinata > 0 Then
            For j As Integer = m_aat_iz(i - 1) To m_aat_iz(i)
              t = (m_qc(j).Coordinata - m_qc(m_aat_iz(i - 1)).Coordinata) / (m_qc(m_aat_iz(i)).Coordinata - m_qc(m_aat_iz(i - 1)).Coordinata)
              d = m_aat_de(i - 1) + t * (m_aat_de(i) - m_aat_de(i - 1))
              If m_qc_dpqst(j) < d Then
                m_qc_dpqst(j) = d
                m_qc_dptmt(j) = Geo.TipoMatAttrito.Terreno
              End If
            Next j
          End If
        End If
      End If
    Next i

    ' Liquefazione
    If m_lq_crr.Length <> m_qc.Count Then ReDim m_lq_crr(m_qc.Count - 1)
    ' Every point starts as not evaluated, so QcLiqOk returns True everywhere when seismic options
    ' are off.
    If m_lq_csr.Length <> m_qc.Count Then ReDim m_lq_csr(m_qc.Count - 1)
    If m_lq_fs.Length <> m_qc.Count Then ReDim m_lq_fs(m_qc.Count - 1)
    For i As Integer = 0 To m_qc.Count - 1
      m_lq_crr(i) = 0
      m_lq_csr(i) = 0
      m_lq_fs(i) = Double.PositiveInfinity
    Next i

    ' Liquefaction is only considered with seismic options. Without them, pressures and test
    ' values stay as computed above.
    If opzc.UsaOpzSisma Then

      Select Case opzc.OpzSisma.LiquMetodo

        ' A point qualifies when it is in a layer and in a water table, at a non-negative depth up
        ' to LiquZmax, in a layer flagged Liquef. It is then marked liquefied directly with a
        ' factor of 0.
        Case Geo.MCalLiquefazione.TerreniLiquefacibili
          For i As Integer = 0 To m_qc.Count - 1
            If m_qc_it(i) >= 0 AndAlso m_qc_if(i) >= 0 Then
              z = Geo.ZApprof(so, m_qc(i).Coordinata)
              If Not (z < 0) Then
                If z > opzc.OpzSisma.LiquZmax Then Continue For
                st = so.StratoInd(m_qc_it(i))
                If Not st.Liquef Then Continue For
                m_lq_csr(i) = 0
                m_lq_crr(i) = 0
                m_lq_fs(i) = 0
              End If
            End If
          Next i

        Case Geo.MCalLiquefazione.CRRCSRIdrissBoulanger
          For i As Integer = 0 To m_qc.Count - 1
            If m_qc_it(i) >= 0 AndAlso m_qc_if(i) >= 0 Then
              z = Geo.ZApprof(so, m_qc(i).Coordinata)
              If Not (z < 0) Then
                If z > opzc.OpzSisma.LiquZmax Then Continue For
                st = so.StratoInd(m_qc_it(i))
                If Not st.Liquef Then Continue For
                sv = m_qc_sv(i)
                ' This is the same clamped effective stress that QcTensSigma1v returns.
                s1v = Math.Max(m_qc_sv(i) - m_qc_pn(i), 0)
                m_lq_csr(i) = Geo.LiqCSRIdrissBoulanger04(opzc.OpzSisma.Amaxs, opzc.OpzSisma.Mw, sv, s1v, z)
                m_lq_crr(i) = 0
                crrok = False
                ' CRR from SPT is the minimum over all tests at this point, using the layer's FC
                ' value.
                If opzc.OpzSisma.LiquIdriBouCrrdaSpt AndAlso m_qc_nspt.Length > 0 Then
                  crr = Geo.LiqCRRSptIdrissBoulanger04(m_qc_nspt(0)(i), s1v, st.FC)
                  For ip As Integer = 1 To m_qc_nspt.Length - 1
                    crr = Math.Min(crr, Geo.LiqCRRSptIdrissBoulanger04(m_qc_nspt(ip)(i), s1v, st.FC))
                  Next ip
                  If Not crrok Then
                    m_lq_crr(i) = crr
                    crrok = True
                  Else
                    m_lq_crr(i) = Math.Min(crr, m_lq_crr(i))
                  End If
                End If
                ' CRR from CPT is also a minimum over the tests. When SPT already gave a value,
                ' the smaller of the two is kept.
                If opzc.OpzSisma.LiquIdriBouCrrdaCpt AndAlso m_qc_qccpt.Length > 0 Then
                  crr = Geo.LiqCRRCptIdrissBoulanger04(m_qc_qccpt(0)(i), s1v)
                  For ip As Integer = 1 To m_qc_qccpt.Length - 1
                    crr = Math.Min(crr, Geo.LiqCRRCptIdrissBoulanger04(m_qc_qccpt(ip)(i), s1v))
                  Next ip
                  If Not crrok Then
                    m_lq_crr(i) = crr
                    crrok = True
                  Else
                    m_lq_crr(i) = Math.Min(crr, m_lq_crr(i))
                  End If
                End If
                ' The factor starts at 0, so a point with no CRR source counts as liquefied.
                m_lq_fs(i) = 0
                If crrok Then
                  ' A CSR of 0 or less gives +Infinity, which is treated as not evaluated. For
                  ' example, CRR 0.18 and CSR 0.24 give 0.75, which is liquefied, while 0.30 and
                  ' 0.20 give 1.5.
                  If m_lq_csr(i) <= 0 Then
                    m_lq_fs(i) = Double.PositiveInfinity
                  Else
                    m_lq_fs(i) = m_lq_crr(i) / m_lq_csr(i)
                  End If
                End If
              End If
            End If
          Next i

      End Select

      ' Quote liquefatte: pressione neutra pari alla tensione totale, prove annullate
      For i As Integer = 0 To m_qc.Count - 1
        ' Uses the same threshold of 1 as QcLiqOk. The pressure is only raised, never lowered, so
        ' QcTensSigma1v becomes 0 at these points.
        If Not Double.IsPositiveInfinity(m_lq_fs(i)) Then
          If m_lq_fs(i) >= 1 Then Continue For
          If m_qc_pn(i) < m_qc_sv(i) Then m_qc_pn(i) = m_qc_sv(i)
          For ip As Integer = 0 To m_qc_nspt.Length - 1
            m_qc_nspt(ip)(i) = 0
          Next ip
          For ip As Integer = 0 To m_qc_qccpt.Length - 1
            m_qc_qccpt(ip)(i) = 0
          Next ip
        End If
      Next i

    End If

    Return True
  End Function

#End Region

#Region " Clonazione -> "

  ''' <summary>
  ''' The ICloneable entry point, which returns the typed deep copy.
  ''' </summary>
  Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
    Return Clone()
  End Function

  ''' <summary>
  ''' Copia dell'oggetto.
  ''' </summary>
  Public Function Clone() As GeoDatiPaloValori
    ' Goes through the copy constructor, so the clone shares no array with this instance.
    Return New GeoDatiPaloValori(Me)
  End Function

#End Region

#Region " Confronto -> "

  ''' <summary>
  ''' Compares every field with exact equality, including array lengths, elements and the counts
  ''' stored apart from them. A +Infinity factor therefore matches only another +Infinity.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If obj Is Nothing Then Return False
    If Not TypeOf obj Is GeoDatiPaloValori Then Return False
    Dim v As GeoDatiPaloValori = DirectCast(obj, GeoDatiPaloValori)

    If m_cgt <> v.m_cgt Then Return False
    If m_cgf <> v.m_cgf Then Return False

    ' The points are compared with MatCoordLim's own <> operator, in order.
    If m_qc.Count <> v.m_qc.Count Then Return False
    For i As Integer = 0 To m_qc.Count - 1
      If m_qc(i) <> v.m_qc(i) Then Return False
    Next i

    If m_dpmed <> v.m_dpmed Then Return False
    If m_dpqb <> v.m_dpqb Then Return False
    If m_dpqscmed <> v.m_dpqscmed Then Return False
    If m_dpqstmed <> v.m_dpqstmed Then Return False
    If m_dpplmed <> v.m_dpplmed Then Return False
    If m_qc_dptmc.Length <> v.m_qc_dptmc.Length Then Return False
    For i As Integer = 0 To m_qc_dptmc.Length - 1
      If m_qc_dptmc(i) <> v.m_qc_dptmc(i) Then Return False
    Next i
    If m_qc_dptmc.Length <> v.m_qc_dptmc.Length Then Return False
    For i As Integer = 0 To m_qc_dptmc.Length - 1
      If m_qc_dptmc(i) <> v.m_qc_dptmc(i) Then Return False
    Next i
    If m_qc_dptmt.Length <> v.m_qc_dptmt.Length Then Return False
    For i As Integer = 0 To m_qc_dptmt.Length - 1
      If m_qc_dptmt(i) <> v.m_qc_dptmt(i) Then Return False
    Next i
    If m_qc_dpqsc.Length <> v.m_qc_dpqsc.Length Then Return False
    For i As Integer = 0 To m_qc_dpqsc.Length - 1
      If m_qc_dpqsc(i) <> v.m_qc_dpqsc(i) Then Return False
    Next i
    If m_qc_dpqst.Length <> v.m_qc_dpqst.Length Then Return False
    For i As Integer = 0 To m_qc_dpqst.Length - 1
      If m_qc_dpqst(i) <> v.m_qc_dpqst(i) Then Return False
    Next i
    If m_qc_dptr.Length <> v.m_qc_dptr.Length Then Return False
    For i As Integer = 0 To m_qc_dptr.Length - 1
      If m_qc_dptr(i) <> v.m_qc_dptr(i) Then Return False
    Next i
    If m_qc_sv.Length <> v.m_qc_sv.Length Then Return False
    For i As Integer = 0 To m_qc_sv.Length - 1
      If m_qc_sv(i) <> v.m_qc_sv(i) Then Return False
    Next i
    If m_qc_pn.Length <> v.m_qc_pn.Length Then Return False
    For i As Integer = 0 To m_qc_pn.Length - 1
      If m_qc_pn(i) <> v.m_qc_pn(i) Then Return False
    Next i
    If m_qc_it.Length <> v.m_qc_it.Length Then Return False
    For i As Integer = 0 To m_qc_it.Length - 1
      If m_qc_it(i) <> v.m_qc_it(i) Then Return False
    Next i
    If m_qc_if.Length <> v.m_qc_if.Length Then Return False
    For i As Integer = 0 To m_qc_if.Length - 1
      If m_qc_if(i) <> v.m_qc_if(i) Then Return False
    Next i
    If m_qc_nspt.Length <> v.m_qc_nspt.Length Then Return False
    For j As Integer = 0 To m_qc_nspt.Length - 1
      If m_qc_nspt(j).Length <> v.m_qc_nspt(j).Length Then Return False
      For i As Integer = 0 To m_qc_nspt(j).Length - 1
        If m_qc_nspt(j)(i) <> v.m_qc_nspt(j)(i) Then Return False
      Next i
    Next j
    If m_qc_qccpt.Length <> v.m_qc_qccpt.Length Then Return False
    For j As Integer = 0 To m_qc_qccpt.Length - 1
      If m_qc_qccpt(j).Length <> v.m_qc_qccpt(j).Length Then Return False
      For i As Integer = 0 To m_qc_qccpt(j).Length - 1
        If m_qc_qccpt(j)(i) <> v.m_qc_qccpt(j)(i) Then Return False
      Next i
    Next j
    If m_lq_crr.Length <> v.m_lq_crr.Length Then Return False
    For i As Integer = 0 To m_lq_crr.Length - 1
      If m_lq_crr(i) <> v.m_lq_crr(i) Then Return False
    Next i
    If m_lq_csr.Length <> v.m_lq_csr.Length Then Return False
    For i As Integer = 0 To m_lq_csr.Length - 1
      If m_lq_csr(i) <> v.m_lq_csr(i) Then Return False
    Next i
    If m_lq_fs.Length <> v.m_lq_fs.Length Then Return False
    For i As Integer = 0 To m_lq_fs.Length - 1
      If m_lq_fs(i) <> v.m_lq_fs(i) Then Return False
    Next i

    ' The main indices are compared as plain integers, so two objects with identical arrays but
    ' different index values are not equal.
    If m_ipa0 <> v.m_ipa0 Then Return False
    If m_ipa1 <> v.m_ipa1 Then Return False
    If m_ipat0 <> v.m_ipat0 Then Return False
    If m_ipat1 <> v.m_ipat1 Then Return False
    If m_izib0 <> v.m_izib0 Then Return False
    If m_izib1 <> v.m_izib1 Then Return False

    If m_naac <> v.m_naac Then Return False
    If m_aac_iz.Length <> v.m_aac_iz.Length Then Return False
    For i As Integer = 0 To m_aac_iz.Length - 1
      If m_aac_iz(i) <> v.m_aac_iz(i) Then Return False
    Next i
    If m_aac_izib0.Length <> v.m_aac_izib0.Length Then Return False
    For i As Integer = 0 To m_aac_izib0.Length - 1
      If m_aac_izib0(i) <> v.m_aac_izib0(i) Then Return False
    Next i
    If m_aac_izib1.Length <> v.m_aac_izib1.Length Then Return False
    For i As Integer = 0 To m_aac_izib1.Length - 1
      If m_aac_izib1(i) <> v.m_aac_izib1(i) Then Return False
    Next i
    If m_aac_izdqc.Length <> v.m_aac_izdqc.Length Then Return False
    For i As Integer = 0 To m_aac_izdqc.Length - 1
      If m_aac_izdqc(i) <> v.m_aac_izdqc(i) Then Return False
    Next i
    If m_aac_di.Length <> v.m_aac_di.Length Then Return False
    For i As Integer = 0 To m_aac_di.Length - 1
      If m_aac_di(i) <> v.m_aac_di(i) Then Return False
    Next i
    If m_aac_de.Length <> v.m_aac_de.Length Then Return False
    For i As Integer = 0 To m_aac_de.Length - 1
      If m_aac_de(i) <> v.m_aac_de(i) Then Return False
    Next i
    If m_aac_ef.Length <> v.m_aac_ef.Length Then Return False
    For i As Integer = 0 To m_aac_ef.Length - 1
      If m_aac_ef(i) <> v.m_aac_ef(i) Then Return False
    Next i

    If m_naat <> v.m_naat Then Return False
    If m_aat_iz.Length <> v.m_aat_iz.Length Then Return False
    For i As Integer = 0 To m_aat_iz.Length - 1
      If m_aat_iz(i) <> v.m_aat_iz(i) Then Return False
    Next i
    If m_aat_izdqt.Length <> v.m_aat_izdqt.Length Then Return False
    For i As Integer = 0 To m_aat_izdqt.Length - 1
      If m_aat_izdqt(i) <> v.m_aat_izdqt(i) Then Return False
    Next i
    If m_aat_di.Length <> v.m_aat_di.Length Then Return False
    For i As Integer = 0 To m_aat_di.Length - 1
      If m_aat_di(i) <> v.m_aat_di(i) Then Return False
    Next i
    If m_aat_de.Length <> v.m_aat_de.Length Then Return False
    For i As Integer = 0 To m_aat_de.Length - 1
      If m_aat_de(i) <> v.m_aat_de(i) Then Return False
    Next i
    If m_aat_is.Length <> v.m_aat_is.Length Then Return False
    For i As Integer = 0 To m_aat_is.Length - 1
      If m_aat_is(i) <> v.m_aat_is(i) Then Return False
    Next i

    If m_nst <> v.m_nst Then Return False
    If m_st_id.Length <> v.m_st_id.Length Then Return False
    For i As Integer = 0 To m_st_id.Length - 1
      If m_st_id(i) <> v.m_st_id(i) Then Return False
    Next i
    If m_st_i0.Length <> v.m_st_i0.Length Then Return False
    For i As Integer = 0 To m_st_i0.Length - 1
      If m_st_i0(i) <> v.m_st_i0(i) Then Return False
    Next i
    If m_st_i1.Length <> v.m_st_i1.Length Then Return False
    For i As Integer = 0 To m_st_i1.Length - 1
      If m_st_i1(i) <> v.m_st_i1(i) Then Return False
    Next i

    If m_nfl <> v.m_nfl Then Return False
    If m_fl_id.Length <> v.m_fl_id.Length Then Return False
    For i As Integer = 0 To m_fl_id.Length - 1
      If m_fl_id(i) <> v.m_fl_id(i) Then Return False
    Next i
    If m_fl_i0.Length <> v.m_fl_i0.Length Then Return False
    For i As Integer = 0 To m_fl_i0.Length - 1
      If m_fl_i0(i) <> v.m_fl_i0(i) Then Return False
    Next i
    If m_fl_i1.Length <> v.m_fl_i1.Length Then Return False
    For i As Integer = 0 To m_fl_i1.Length - 1
      If m_fl_i1(i) <> v.m_fl_i1(i) Then Return False
    Next i

    Return True
  End Function

  ''' <summary>
  ''' Nothing equals only Nothing. A non-Nothing a against a Nothing b falls into Equals, which
  ''' returns False.
  ''' </summary>
  Public Shared Operator =(ByVal a As GeoDatiPaloValori, ByVal b As GeoDatiPaloValori) As Boolean
    If a Is Nothing Then Return b Is Nothing
    Return a.Equals(b)
  End Operator

  Public Shared Operator <>(ByVal a As GeoDatiPaloValori, ByVal b As GeoDatiPaloValori) As Boolean
    Return Not (a = b)
  End Operator

#End Region

#Region " Xml -> "

  ''' <summary>
  ''' Scrive l'oggetto in formato XML.
  ''' </summary>
  Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

    ' versione is written first because ConvertiDaXml requires it as the first attribute and
    ' rejects the element otherwise.
    wrt.WriteStartElement("GeoDatiPaloValori", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "5.0")
    wrt.WriteAttributeString("cgt", ns_uri, XmlConvert.ToString(m_cgt))
    wrt.WriteAttributeString("cgf", ns_uri, XmlConvert.ToString(m_cgf))
    wrt.WriteAttributeString("dpmed", ns_uri, XmlConvert.ToString(m_dpmed))
    wrt.WriteAttributeString("dpqb", ns_uri, XmlConvert.ToString(m_dpqb))
    wrt.WriteAttributeString("dpqscmed", ns_uri, XmlConvert.ToString(m_dpqscmed))
    wrt.WriteAttributeString("dpqstmed", ns_uri, XmlConvert.ToString(m_dpqstmed))
    wrt.WriteAttributeString("dpplmed", ns_uri, XmlConvert.ToString(m_dpplmed))
    wrt.WriteAttributeString("ipa0", ns_uri, XmlConvert.ToString(m_ipa0))
    wrt.WriteAttributeString("ipa1", ns_uri, XmlConvert.ToString(m_ipa1))
    wrt.WriteAttributeString("ipat0", ns_uri, XmlConvert.ToString(m_ipat0))
    wrt.WriteAttributeString("ipat1", ns_uri, XmlConvert.ToString(m_ipat1))
    wrt.WriteAttributeString("izib0", ns_uri, XmlConvert.ToString(m_izib0))
    wrt.WriteAttributeString("izib1", ns_uri, XmlConvert.ToString(m_izib1))
    wrt.WriteAttributeString("naac", ns_uri, XmlConvert.ToString(m_naac))
    wrt.WriteAttributeString("naat", ns_uri, XmlConvert.ToString(m_naat))
    wrt.WriteAttributeString("nst", ns_uri, XmlConvert.ToString(m_nst))
    wrt.WriteAttributeString("nfl", ns_uri, XmlConvert.ToString(m_nfl))
    ' The test counts are written as attributes because the test rows follow as consecutive
    ' elements with no count of their own.
    wrt.WriteAttributeString("nspt", ns_uri, XmlConvert.ToString(m_qc_nspt.Length))
    wrt.WriteAttributeString("ncpt", ns_uri, XmlConvert.ToString(m_qc_qccpt.Length))

    ' Elements are written in a fixed order, and ConvertiDaXml reads them back by position, not by
    ' name.
    XmlConv.XmlTCollectionSalva(Of MatCoordLim)(wrt, ns_uri, m_qc)
    ' The material arrays go through the integer writer. ConvertiDaXml turns each value back into
    ' Geo.TipoMatAttrito with CType.
    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_qc_dptmc)
    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_qc_dptmt)
    XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_qc_dpqsc)
    XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_qc_dpqst)
    XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_qc_dptr)
    XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_qc_sv)
    XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_qc_pn)
    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_qc_it)
    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_qc_if)
    ' Each test row becomes its own element, nspt of them followed by ncpt CPT rows.
    For i As Integer = 0 To m_qc_nspt.Length - 1
      XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_qc_nspt(i))
    Next i
    For i As Integer = 0 To m_qc_qccpt.Length - 1
      XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_qc_qccpt(i))
    Next i
    XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_lq_crr)
    XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_lq_csr)
    XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_lq_fs)

    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_aac_iz)
    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_aac_izib0)
    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_aac_izib1)
    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_aac_izdqc)
    XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_aac_di)
    XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_aac_de)
    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_aac_ef)

    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_aat_iz)
    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_aat_izdqt)
    XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_aat_di)
    XmlConv.XmlArrayDoubleSalva(wrt, ns_uri, m_aat_de)
    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_aat_is)

    XmlConv.XmlArrayStringSalva(wrt, ns_uri, m_st_id)
    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_st_i0)
    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_st_i1)

    XmlConv.XmlArrayStringSalva(wrt, ns_uri, m_fl_id)
    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_fl_i0)
    XmlConv.XmlArrayIntegerSalva(wrt, ns_uri, m_fl_i1)

    wrt.WriteEndElement()

  End Sub

  ''' <summary>
  ''' Legge l'oggetto dal formato XML.
  ''' </summary>
  Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    ' Reads the format written by ConvertiInXml, from version 1.0 up to 5.0, filling gaps in older
    ' files with defaults.
    Dim liv As Integer
    Dim ver As Double
    Dim nspt As Integer
    Dim ncpt As Integer
    Dim v As Double
    Dim vi() As Integer

    ' The reader must already be on the start element.
    If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiPaloValori" Then
      Throw New ErrXmlConvNomeElementoException("GeoDatiPaloValori", rdr.LocalName)
    End If
    If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
      Throw New ErrXmlConvAttributoMancanteException("GeoDatiPaloValori", "versione")
    End If
    ' Only the five listed version strings are accepted. The numeric value then drives the version
    ' checks below.
    If rdr.Value <> "1.0" AndAlso rdr.Value <> "2.0" AndAlso rdr.Value <> "3.0" AndAlso rdr.Value <> "4.0" AndAlso rdr.Value <> "5.0" Then
      Throw New ErrXmlConvVersioneException("GeoDatiPaloValori", rdr.Value)
    End If
    ver = XmlConvert.ToDouble(rdr.Value)

    ' Sets defaults for attributes that older files may lack.
    ncpt = 0
    nspt = 0
    m_nfl = 0
    m_dpmed = 0

    ' Attributi
    Do While rdr.MoveToNextAttribute()
      Select Case rdr.LocalName
        Case "cgt"
          m_cgt = XmlConvert.ToDouble(rdr.Value)
        Case "cgf"
          m_cgf = XmlConvert.ToDouble(rdr.Value)
        Case "dpmed"
          m_dpmed = XmlConvert.ToDouble(rdr.Value)
        Case "dpqb"
          m_dpqb = XmlConvert.ToDouble(rdr.Value)
        ' The old single lateral diameter fills the limit diameter below version 2, and both
        ' lateral averages below version 4. A version 3 file therefore takes dpplmed from its own
        ' attribute.
        Case "dpqsmed"
          v = XmlConvert.ToDouble(rdr.Value)
          If ver < 2 Then
            m_dpplmed = v
          End If
          If ver < 4 Then
            m_dpqscmed = v
            m_dpqstmed = v
          End If
        Case "dpqscmed"
          m_dpqscmed = XmlConvert.ToDouble(rdr.Value)
        Case "dpqstmed"
          m_dpqstmed = XmlConvert.ToDouble(rdr.Value)
        Case "dpplmed"
          m_dpplmed = XmlConvert.ToDouble(rdr.Value)
        Case "ipa0"
          m_ipa0 = XmlConvert.ToInt32(rdr.Value)
        Case "ipa1"
          m_ipa1 = XmlConvert.ToInt32(rdr.Value)
        Case "ipat0"
          m_ipat0 = XmlConvert.ToInt32(rdr.Value)
        Case "ipat1"
          m_ipat1 = XmlConvert.ToInt32(rdr.Value)
        Case "izib0"
          m_izib0 = XmlConvert.ToInt32(rdr.Value)
        Case "izib1"
          m_izib1 = XmlConvert.ToInt32(rdr.Value)
        Case "naac"
          m_naac = XmlConvert.ToInt32(rdr.Value)
        Case "naat"
          m_naat = XmlConvert.ToInt32(rdr.Value)
        Case "nst"
          m_nst = XmlConvert.ToInt32(rdr.Value)
        Case "nfl"
          m_nfl = XmlConvert.ToInt32(rdr.Value)
        Case "nspt"
          nspt = XmlConvert.ToInt32(rdr.Value)
        Case "ncpt"
          ncpt = XmlConvert.ToInt32(rdr.Value)
      End Select
    Loop

    ' Elementi
    rdr.MoveToElement()
    ' liv records the element depth. Reading stops as soon as the reader comes back to that depth,
    ' which marks the end of the element.
    liv = rdr.Depth
    rdr.Read()
    ' On an empty element the method returns here, and every array keeps what it held before the
    ' call.
    If rdr.Depth <= liv Then Return

    ' The same pattern precedes each array: skip non-element nodes and return if the element ends.
    ' A truncated file leaves the later fields unchanged.
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= liv Then Return
    Loop
    m_qc.Clear()
    XmlConv.XmlTCollectionLeggi(Of MatCoordLim)(rdr, ns_uri, m_qc)

    ' From version 4 there are two material arrays followed by separate Qsc and Qst diameters.
    If ver >= 4 Then
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      vi = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
      ReDim m_qc_dptmc(vi.Length - 1)
      For i As Integer = 0 To vi.Length - 1
        m_qc_dptmc(i) = CType(vi(i), Geo.TipoMatAttrito)
      Next i
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      vi = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
      ReDim m_qc_dptmt(vi.Length - 1)
      For i As Integer = 0 To vi.Length - 1
        m_qc_dptmt(i) = CType(vi(i), Geo.TipoMatAttrito)
      Next i
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_qc_dpqsc = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_qc_dpqst = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
    Else
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_qc_dpqsc = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
      ' Older files store one lateral diameter. Clone gives Qst its own array with the same
      ' values, and both materials default to Terreno.
      m_qc_dpqst = CType(m_qc_dpqsc.Clone(), Double())
      ReDim m_qc_dptmc(m_qc_dpqsc.Length - 1)
      For i As Integer = 0 To m_qc_dptmc.Length - 1
        m_qc_dptmc(i) = Geo.TipoMatAttrito.Terreno
      Next i
      ReDim m_qc_dptmt(m_qc_dpqsc.Length - 1)
      For i As Integer = 0 To m_qc_dptmt.Length - 1
        m_qc_dptmt(i) = Geo.TipoMatAttrito.Terreno
      Next i
    End If

    ' The transfer diameter exists from version 2. Older files copy the lateral one.
    If ver >= 2 Then
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_qc_dptr = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
    Else
      m_qc_dptr = CType(m_qc_dpqsc.Clone(), Double())
    End If

    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= liv Then Return
    Loop
    m_qc_sv = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= liv Then Return
    Loop
    m_qc_pn = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= liv Then Return
    Loop
    m_qc_it = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= liv Then Return
    Loop
    m_qc_if = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)

    ' With an nspt of 0 this gives an empty array, and no test elements are read.
    ReDim m_qc_nspt(nspt - 1)
    For j As Integer = 0 To nspt - 1
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      ' Before version 5, SPT values were stored as integers and are widened to Double here.
      If ver < 5 Then
        vi = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
        m_qc_nspt(j) = New Double(vi.Length - 1) {}
        For i As Integer = 0 To vi.Length - 1
          m_qc_nspt(j)(i) = vi(i)
        Next i
      Else
        m_qc_nspt(j) = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
      End If
    Next j

    ReDim m_qc_qccpt(ncpt - 1)
    For j As Integer = 0 To ncpt - 1
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_qc_qccpt(j) = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
    Next j

    ' From version 4, the liquefaction arrays are followed by the anc and aat arrays, in the order
    ' ConvertiInXml writes them.
    If ver >= 4 Then
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_lq_crr = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_lq_csr = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_lq_fs = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)

      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_aac_iz = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_aac_izib0 = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_aac_izib1 = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_aac_izdqc = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_aac_di = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_aac_de = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_aac_ef = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)

      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_aat_iz = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_aat_izdqt = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_aat_di = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_aat_de = XmlConv.XmlArrayDoubleLeggi(rdr, ns_uri)
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_aat_is = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
    Else
      ' Before version 4, the liquefaction, anc and aat arrays are zero-filled (fs is +Infinity), sized from m_qc
      ' and from the naac and naat attributes.
      ReDim m_lq_crr(m_qc.Count - 1)
      ReDim m_lq_csr(m_qc.Count - 1)
      ReDim m_lq_fs(m_qc.Count - 1)
      For i As Integer = 0 To m_lq_fs.Length - 1
        m_lq_fs(i) = Double.PositiveInfinity
      Next i
      ReDim m_aac_iz(m_naac - 1)
      ReDim m_aac_izib0(m_naac - 1)
      ReDim m_aac_izib1(m_naac - 1)
      ReDim m_aac_izdqc(m_naac - 1)
      ReDim m_aac_di(m_naac - 1)
      ReDim m_aac_de(m_naac - 1)
      ReDim m_aac_ef(m_naac - 1)
      ReDim m_aat_iz(m_naat - 1)
      ReDim m_aat_izdqt(m_naat - 1)
      ReDim m_aat_di(m_naat - 1)
      ReDim m_aat_de(m_naat - 1)
      ReDim m_aat_is(m_naat - 1)
    End If

    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= liv Then Return
    Loop
    ' Layer ids and ranges are present in every version.
    m_st_id = XmlConv.XmlArrayStringLeggi(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= liv Then Return
    Loop
    m_st_i0 = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
    Do While rdr.NodeType <> XmlNodeType.Element
      rdr.Read()
      If rdr.Depth <= liv Then Return
    Loop
    m_st_i1 = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)

    ' Water tables are stored from version 3. Older files get arrays sized by the nfl attribute,
    ' or empty when it is missing, leaving ids as Nothing and indices as 0.
    If ver >= 3 Then
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_fl_id = XmlConv.XmlArrayStringLeggi(rdr, ns_uri)
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_fl_i0 = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
      Do While rdr.NodeType <> XmlNodeType.Element
        rdr.Read()
        If rdr.Depth <= liv Then Return
      Loop
      m_fl_i1 = XmlConv.XmlArrayIntegerLeggi(rdr, ns_uri)
    Else
      ReDim m_fl_id(m_nfl - 1)
      ReDim m_fl_i0(m_nfl - 1)
      ReDim m_fl_i1(m_nfl - 1)
    End If

    ' Moves the reader past the end of this element, so the caller can go on to the next sibling.
    XmlConv.XmlEsciDaElemento(rdr, liv)

  End Sub

  ''' <summary>
  ''' Nome dell'elemento XML con il prefisso dato.
  ''' </summary>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    ' An empty or Nothing prefix gives the bare name. Otherwise the prefix is joined with a colon,
    ' so "geo" gives "geo:GeoDatiPaloValori".
    If String.IsNullOrEmpty(ns_prefix) Then Return "GeoDatiPaloValori"
    Return ns_prefix & ":GeoDatiPaloValori"
  End Function

#End Region

End Class
