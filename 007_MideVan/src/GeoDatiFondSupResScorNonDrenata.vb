Option Strict On
Option Explicit On

Imports MideVanExtra

''' <summary>
''' Risultato verifica di resistenza allo scorrimento della fondazione in condizioni non drenate.
''' </summary>
<Serializable()> Public NotInheritable Class GeoDatiFondSupResScorNonDrenata
  Implements ICloneable
  Implements IXmlConvertibile

#Region "Variabili intere"
  ''' <summary>
  ''' Calcola overwrites these fields. m_cec becomes True only when a run reaches the end, so any
  ''' early return leaves it False.
  ''' </summary>
  Private m_cec As Boolean
  Private m_dir As G3dVettore
  Private m_hd As Double
  Private m_sumed As Double
  Private m_amed As Double
  Private m_rd As Double
  Private m_rpdkp As Double
  Private m_rpdka As Double
  Private m_rpd As Double
  Private m_ok As Boolean
  Private m_fsh As Double
#End Region

#Region "New"
  ''' <summary>
  ''' Costruttore senza parametri.
  ''' </summary>
  Public Sub New()
    m_cec = False
    m_dir = G3dVettore.Zero
    m_hd = 0
    m_sumed = 0
    m_amed = 0
    m_rd = 0
    m_rpdkp = 0
    m_rpdka = 0
    m_rpd = 0
    m_ok = False
    m_fsh = 0
  End Sub
  ''' <summary>
  ''' Costruttore di copia.
  ''' </summary>
  ''' <param name="o">Oggetto da copiare.</param>
  Public Sub New(ByVal o As GeoDatiFondSupResScorNonDrenata)
    m_cec = o.m_cec
    m_dir = o.m_dir
    m_hd = o.m_hd
    m_sumed = o.m_sumed
    m_amed = o.m_amed
    m_rd = o.m_rd
    m_rpdkp = o.m_rpdkp
    m_rpdka = o.m_rpdka
    m_rpd = o.m_rpd
    m_ok = o.m_ok
    m_fsh = o.m_fsh
  End Sub
#End Region

#Region "Properties"
  Public ReadOnly Property CalcoloEseguitoCorrettamente() As Boolean
    Get
      Return m_cec
    End Get
  End Property
  Public ReadOnly Property TerSuMedio As Double
    Get
      Return m_sumed
    End Get
  End Property
  ''' <summary>
  ''' Pressione aderente media.
  ''' </summary>
  Public ReadOnly Property PpAdeMedio As Double
    Get
      Return m_amed
    End Get
  End Property
  Public ReadOnly Property ScorHlimb As Double
    Get
      Return m_rd
    End Get
  End Property
  ''' <summary>
  ''' Componente passiva orizzontale limite.
  ''' </summary>
  Public ReadOnly Property ScorHlimp As Double
    Get
      Return m_rpd
    End Get
  End Property
  ''' <summary>
  ''' This is the total resistance that the check compares with ScorHapp.
  ''' </summary>
  Public ReadOnly Property ScorHlim As Double
    Get
      Return m_rd + m_rpd
    End Get
  End Property
  Public ReadOnly Property ScorHapp As Double
    Get
      Return m_hd
    End Get
  End Property
  ''' <summary>
  ''' Esito della verifica.
  ''' </summary>
  Public ReadOnly Property VerOk As Boolean
    Get
      Return m_ok
    End Get
  End Property
  ''' <summary>
  ''' Valore del fattore di sicurezza.
  ''' </summary>
  Public ReadOnly Property VerFs As Double
    Get
      Return m_fsh
    End Get
  End Property
#End Region

#Region "Public methods"
  ''' <summary>
  ''' Calcolo della resistenza allo scorrimento per fondazioni
  ''' in condizioni non drenate.
  ''' </summary>
  ''' <param name="pp">Piano di posa della fondazione.</param>
  ''' <param name="pa">Pareti analizzate.</param>
  ''' <param name="so">Sondaggio caratteristico della zona.</param>
  ''' <param name="dc">Opzioni adottate per lo scorrimento.</param>
  ''' <param name="opz">Opzioni di calcolo.</param>
  Friend Function Calcola(ByVal pp As GeoDatiFondSupPianoPosaRettangolare, _
                          ByVal pa() As GeoDatiFondSupPareteRettangolare, _
                          ByVal so As IGeoSondaggioVerticale, _
                          ByVal dc As GeoDatiFondSupCasoCarico, _
                          ByVal opz As GeoFondSup.OpzCalcolo) As Boolean
    ' Runs the same calculation and reports errors to Err.PattumieraErroriEsteso instead of a
    ' caller-supplied listener.
    Return Calcola(pp, pa, so, dc, opz, Err.PattumieraErroriEsteso)
  End Function
  ''' <summary>
  ''' Calcolo della resistenza allo scorrimento per fondazioni
  ''' in condizioni non drenate.
  ''' </summary>
  ''' <param name="pp">Piano di posa della fondazione.</param>
  ''' <param name="pa">Pareti analizzate.</param>
  ''' <param name="so">Sondaggio caratteristico della zona.</param>
  ''' <param name="dc">Opzioni adottate per lo scorrimento.</param>
  ''' <param name="eer">Errori riscontrati.</param>
  ''' <param name="opz">Opzioni di calcolo.</param>
  Friend Function Calcola(ByVal pp As GeoDatiFondSupPianoPosaRettangolare, _
                          ByVal pa() As GeoDatiFondSupPareteRettangolare, _
                          ByVal so As IGeoSondaggioVerticale, _
                          ByVal dc As GeoDatiFondSupCasoCarico, _
                          ByVal opz As GeoFondSup.OpzCalcolo, _
                          ByVal eer As IErrAscoltatoreEsteso) As Boolean
    'Inizializza la variabile di verifica
    m_cec = False
    'Inizializza la variabile di verifica osservando che la meccanica
    'del terreno supporta solo verifiche ad 1 componente agente.
    m_ok = False
    ' VerOk and VerFs are cleared before any check, so an early False return leaves them False and
    ' 0. m_dir, m_hd and the wall thrust fields keep whatever the previous run left.
    m_fsh = 0
    'Calcola le caratteristiche del piano di posa
    Dim vb As G3dVettore = pp.VersoreParalleloBase()
    ' Both directions must be non-zero because m_dir is built from them.
    If (vb.Modulo2 <= 0.0#) Then
      eer.Errore("GeoDatiFondSupResScorNonDrenata: il piano di posa ha area nulla (RIBALTAMENTO!).", _
                 Err.LivelloErrore.Normale)
      Return False
    End If
    Dim vl As G3dVettore = pp.VersoreParalleloLunghezza()
    If (vl.Modulo2 <= 0.0#) Then
      eer.Errore("GeoDatiFondSupResScorNonDrenata: il piano di posa ha area nulla (RIBALTAMENTO!).", _
                 Err.LivelloErrore.Normale)
      Return False
    End If
    ' The horizontal action is combined from its two components. Example: Hb = 3 and Hl = 4, with
    ' perpendicular unit vb and vl, give m_hd = 5.
    m_dir = pp.Hb * vb + pp.Hl * vl
    ' The modulus is taken before Versore is called on m_dir, so m_hd keeps the magnitude of the
    ' action.
    m_hd = m_dir.Modulo
    m_dir.Versore()
    'Calcola i parametri medi della zona compresa nel piano di posa
    'e calcola la resistenza alla base
    m_rd = 0
    Dim gcf As Double
    Dim gcp As Double
    Dim gcu As Double
    Dim ga As Double
    Dim gp As Double
    m_amed = 0
    ' On failure m_sumed is 0, and m_amed and m_rd stay 0.
    If (CalcolaParametriMediPesati(pp, so, dc, m_sumed, eer) = False) Then Return False
    m_amed = m_sumed * opz.BaseAderenzaSuSu
    ' Base resistance is adhesion times the footprint area. Example: sumed 50, BaseAderenzaSuSu
    ' 0.5, B 2 and L 3 give m_amed 25 and m_rd 150.
    m_rd = m_amed * pp.B * pp.L
    'Verifica le pareti rettangolari verticali e parallele alla
    'fondazione, ovvero le pareti perpendicolari al versore m_dir
    gcf = 1
    gcp = 1
    gcu = 1
    ' Each factor stays 1 unless its matching flag is set.
    If (dc.UsaFsTerreno = True) Then
      gcf = dc.FsTerreno.GammaFi
      gcp = dc.FsTerreno.GammaCoe
      gcu = dc.FsTerreno.GammaSu
    End If
    ga = 1
    gp = 1
    If (dc.UsaFsAzioni = True) Then
      ga = dc.FsAzioni.GammaG1Fav
      gp = dc.FsAzioni.GammaG1Sfa
    End If
    m_rpdkp = 0
    m_rpdka = 0
    Dim i As Integer
    Dim j As Integer
    Dim co As Double
    Dim ve As G3dVettore
    Dim skak As GeoMuroSpintaKaKp.SpintaRettangolo
    Dim skp As GeoMuroSpintaKaKp.SpintaRettangolo
    For i = 0 To pa.Length - 1
      For j = 0 To pa(i).NumeroFacce - 1
        ve = pa(i)(j).VersoreNormale
        co = ve * m_dir
        ' Faces almost parallel to the sliding direction have no component along m_dir and are
        ' skipped.
        If (System.Math.Abs(co) <= 0.00000001) Then Continue For
        ' The sign of the face normal against m_dir selects the thrust. A negative sign gives
        ' active thrust, built without the G1 factor and multiplied by GammaG1Sfa further on;
        ' otherwise passive thrust is built with ga (GammaG1Fav).
        If (co < 0.0#) Then
          'Faccia verso l'esterno del terreno
          skak = New GeoMuroSpintaKaKp.SpintaRettangolo(1, 1, gcf, gcp, gcu)
          ' A face whose thrust calculation fails is left out of the sum and no error is reported.
          If (skak.Calcola(so, pa(i)(j)) = True) Then
            m_rpdka -= m_dir * skak.ForzaKaNonDrenTot
          End If
        Else
          'Faccia verso l'interno del terreno
          skp = New GeoMuroSpintaKaKp.SpintaRettangolo(ga, ga, gcf, gcp, gcu)
          If (skp.Calcola(so, pa(i)(j)) = True) Then
            m_rpdkp += m_dir * skp.ForzaKpNonDrenTot
          End If
        End If
      Next j
    Next i
    m_rpdkp *= opz.CoefKpScorrimento
    m_rpdka *= opz.CoefKaScorrimento
    'Applica i coefficienti correttivi della fondazione
    If (dc.UsaFsFondSup = True) Then
      'Utilizza i fattori correttivi
      m_rpdkp /= dc.FsFondSup.GammaRe
      m_rd /= dc.FsFondSup.GammaRh
    End If
    'Amplifica i fattori dovuti alle azioni
    If (dc.UsaFsAzioni = True) Then
      ' Only the active share is amplified here; the passive share is left as it is.
      m_rpdka *= dc.FsAzioni.GammaG1Sfa
    End If
    ' The net wall contribution never goes below zero, so an active thrust larger than the passive
    ' one cannot reduce m_rd. Example: kp 40 and ka 60 give m_rpd 0; kp 60 and ka 40 give 20.
    m_rpd = System.Math.Max(m_rpdkp - m_rpdka, 0.0#)
    'Verifica effettivamente se la fondazione resiste
    If (m_hd > (m_rd + m_rpd)) Then
      m_ok = False
    Else
      m_ok = True
    End If
    ' The division is skipped only when the action is exactly zero, and the factor is then
    ' reported as 1. Example: m_rd 150, m_rpd 30 and m_hd 120 give VerFs 1.5.
    If (System.Math.Abs(m_hd) <= 0.0#) Then
      m_fsh = 1
    Else
      m_fsh = (m_rd + m_rpd) / m_hd
    End If
    'Calcolo effettuato correttamente
    m_cec = True
    Return True
  End Function
  ''' <summary>
  ''' Computes the thickness-weighted mean strength between ZMax and ZMin along the vertical through
  ''' the footprint centre. The soil factor is applied once, to the mean.
  ''' </summary>
  Private Function CalcolaParametriMediPesati(ByVal pp As GeoDatiFondSupPianoPosaRettangolare, _
                                              ByVal so As IGeoSondaggioVerticale, _
                                              ByVal dc As GeoDatiFondSupCasoCarico, _
                                              ByRef sumed As Double, _
                                              ByVal eer As IErrAscoltatoreEsteso) As Boolean
    sumed = 0
    Dim pc As G3dPunto = pp.Centro
    Dim hr As Double = pp.ZMax - pp.ZMin
    'Calcola i valori medi pesati alla profondita di schiacciamento
    If (hr <= 0.00000001) Then
      Dim scl As GeoTerreno = Geo.StratoQuota(so, pc.z)
      If (scl Is Nothing) Then
        eer.Errore("GeoDatiFondSupResScorDrenata: terreno assente alla base della fondazione.", _
                   Err.LivelloErrore.Normale)
        Return False
      End If
      sumed = scl.SuMedio()
      If (dc.UsaFsTerreno) Then
        sumed = dc.FsTerreno.CoeCorretto(sumed)
      End If
      Return True
    End If
    'Ricerca le intersezioni con il sondaggio
    Dim iis As Integer = 0
    Dim k1 As Double
    Dim k2 As Double
    Dim dz As Double
    Dim su As Double
    Dim sp As G3dPunto
    Dim ip As G3dPunto
    Dim dr As GenTernaStr(Of G3dPunto, Integer, Integer)() = Geo.IntersecaSondaggio(so, New G3dPunto(pc.x, pc.y, pp.ZMax), _
                                                                                          New G3dPunto(pc.x, pc.y, pp.ZMin))
    ' At least two intersection points are needed to form one segment.
    If (dr.Length < 2) Then
      eer.Errore("GeoDatiFondSupResScorDrenata: terreno assente alla base della fondazione.", _
                 Err.LivelloErrore.Normale)
      Return False
    End If
    For iis = 0 To dr.Length - 2
      ' Segments with a negative layer index lie outside any layer and add nothing. Their
      ' thickness still counts in hr, so they lower the mean. Example: hr 2, with 1.5 inside a
      ' layer of value 40 and 0.5 outside, gives 30.
      If (dr(iis).Ele2 >= 0) Then
        'Tratto di sondaggio all'interno di uno strato
        k1 = so.StratoInd(dr(iis).Ele2).FiMedio()
        su = so.StratoInd(dr(iis).Ele2).SuMedio()
        sp = dr(iis).Ele1
        ip = dr(iis + 1).Ele1
        dz = sp.z - ip.z
        k2 = dz / hr
        sumed += (su * k2)
      End If
    Next iis
    If (dc.UsaFsTerreno) Then
      sumed = dc.FsTerreno.CoeCorretto(sumed)
    End If
    Return True
  End Function
#End Region

#Region "ICloneable"
  Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
    Return Clone()
  End Function
  ''' <summary>
  ''' Clonazione dell'oggetto.
  ''' </summary>
  Public Function Clone() As GeoDatiFondSupResScorNonDrenata
    Return New GeoDatiFondSupResScorNonDrenata(Me)
  End Function
  ''' <summary>
  ''' Uguaglianza tra oggetti.
  ''' </summary>
  ''' <param name="obj">Oggetto da confrontare.</param>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Every field is compared exactly, doubles included, so any rounding difference between runs
    ' makes the results unequal.
    If (obj Is Nothing) Then Return False
    If (TypeOf obj Is GeoDatiFondSupResScorNonDrenata) = False Then Return False
    Dim o As GeoDatiFondSupResScorNonDrenata = CType(obj, GeoDatiFondSupResScorNonDrenata)
    If (m_cec <> o.m_cec) Then Return False
    If (m_dir <> o.m_dir) Then Return False
    If (m_hd <> o.m_hd) Then Return False
    If (m_sumed <> o.m_sumed) Then Return False
    If (m_amed <> o.m_amed) Then Return False
    If (m_rd <> o.m_rd) Then Return False
    If (m_rpdkp <> o.m_rpdkp) Then Return False
    If (m_rpdka <> o.m_rpdka) Then Return False
    If (m_rpd <> o.m_rpd) Then Return False
    If (m_ok <> o.m_ok) Then Return False
    If (m_fsh <> o.m_fsh) Then Return False
    Return True
  End Function
  ''' <summary>
  ''' Uguaglianza tra oggetti.
  ''' </summary>
  ''' <param name="a">Primo oggetto.</param>
  ''' <param name="b">Secondo oggetto.</param>
  Public Shared Operator =(ByVal a As GeoDatiFondSupResScorNonDrenata, _
                           ByVal b As GeoDatiFondSupResScorNonDrenata) As Boolean
    ' A Nothing left operand gives True only when the right operand is also Nothing; <> then
    ' gives the opposite.
    If (a Is Nothing) Then Return (b Is Nothing)
    Return a.Equals(b)
  End Operator
  ''' <summary>
  ''' Disuguaglianza tra oggetti.
  ''' </summary>
  ''' <param name="a">Primo oggetto.</param>
  ''' <param name="b">Secondo oggetto.</param>
  Public Shared Operator <>(ByVal a As GeoDatiFondSupResScorNonDrenata, _
                             ByVal b As GeoDatiFondSupResScorNonDrenata) As Boolean
    Return ((a = b) = False)
  End Operator
#End Region

#Region "IXmlConvertibile"
  ''' <summary>
  ''' Scrittura dell'oggetto in XML.
  ''' </summary>
  ''' <param name="ns_uri">Uri del namespace.</param>
  Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
    wrt.WriteStartElement("GeoDatiFondSupResScorNonDrenata", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("cec", ns_uri, Xml.XmlConvert.ToString(m_cec))
    wrt.WriteAttributeString("hd", ns_uri, Xml.XmlConvert.ToString(m_hd))
    wrt.WriteAttributeString("sumed", ns_uri, Xml.XmlConvert.ToString(m_sumed))
    wrt.WriteAttributeString("amed", ns_uri, Xml.XmlConvert.ToString(m_amed))
    wrt.WriteAttributeString("rd", ns_uri, Xml.XmlConvert.ToString(m_rd))
    wrt.WriteAttributeString("rpdkp", ns_uri, Xml.XmlConvert.ToString(m_rpdkp))
    wrt.WriteAttributeString("rpdka", ns_uri, Xml.XmlConvert.ToString(m_rpdka))
    wrt.WriteAttributeString("rpd", ns_uri, Xml.XmlConvert.ToString(m_rpd))
    wrt.WriteAttributeString("ok", ns_uri, Xml.XmlConvert.ToString(m_ok))
    wrt.WriteAttributeString("fsh", ns_uri, Xml.XmlConvert.ToString(m_fsh))
    ' m_dir is written after all the attributes because XmlWriter cannot add attributes once child
    ' content has started.
    m_dir.ConvertiInXml(wrt, ns_uri)
    wrt.WriteEndElement()
  End Sub
  ''' <summary>
  ''' Lettura dell'oggetto da XML.
  ''' </summary>
  ''' <param name="ns_uri">Uri del namespace.</param>
  Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
    If (rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiFondSupResScorNonDrenata") Then
      Throw New ErrXmlConvNomeElementoException("GeoDatiFondSupResScorNonDrenata", rdr.LocalName)
    End If
    'Legge tutti gli attributi noti.
    If (rdr.MoveToFirstAttribute() = False OrElse rdr.LocalName <> "versione") Then
      Throw New ErrXmlConvAttributoMancanteException("GeoDatiFondSupResScorNonDrenata", _
                                                     "versione")
    End If
    If (rdr.Value <> "1.0") Then
      Throw New ErrXmlConvVersioneException("GeoDatiFondSupResScorNonDrenata", _
                                            rdr.Value)
    End If
    ' The loop starts on versione, which no case matches. Absent attributes keep their current
    ' field values, and unknown attributes are ignored.
    Do
      Select Case rdr.LocalName
        Case "cec" : m_cec = Xml.XmlConvert.ToBoolean(rdr.Value)
        Case "hd" : m_hd = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "sumed" : m_sumed = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "amed" : m_amed = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "rd" : m_rd = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "rpdkp" : m_rpdkp = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "rpdka" : m_rpdka = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "rpd" : m_rpd = Xml.XmlConvert.ToDouble(rdr.Value)
        Case "ok" : m_ok = Xml.XmlConvert.ToBoolean(rdr.Value)
        Case "fsh" : m_fsh = Xml.XmlConvert.ToDouble(rdr.Value)
      End Select
    Loop While (rdr.MoveToNextAttribute() = True)
    'Legge tutti gli elementi contenuti
    rdr.MoveToElement()
    Dim d0 As Integer = rdr.Depth
    rdr.Read()
    If (rdr.Depth <= d0) Then Exit Sub
    ' Only the first child element is read, as m_dir; if there is none, m_dir keeps its current
    ' value.
    Do
      'Rilevazione degli elementi
      If (rdr.NodeType = Xml.XmlNodeType.Element) Then
        'Lettura dell'elemento
        m_dir.ConvertiDaXml(rdr, ns_uri)
        Exit Do
      Else
        rdr.Read()
        If (rdr.Depth <= d0) Then Exit Sub
      End If
    Loop
    XmlConv.XmlEsciDaElemento(rdr, d0)
  End Sub
  ''' <summary>
  ''' Nome dell'elemento XML.
  ''' </summary>
  ''' <param name="ns_prefix">Prefisso del namespace.</param>
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If (String.IsNullOrEmpty(ns_prefix) = True) Then
      Return "GeoDatiFondSupResScorNonDrenata"
    Else
      Return ns_prefix & ":" & "GeoDatiFondSupResScorNonDrenata"
    End If
  End Function
#End Region

End Class
