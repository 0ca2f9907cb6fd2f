Imports System.Xml

''' <summary>
''' Resistenza della fondazione a scorrimento con piano orizzontale e terreno omogeneo traslabile indefinitamente.
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoDatiFondSupResScorDrenata
    Implements ICloneable, IXmlConvertibile

    ' indica se il calcolo è stato eseguito correttamente
    Private m_cec As Boolean

    ' direzione del carico
    Private m_dir As G3dVettore

    ' H direzione carico
    Private m_hd As Double

    ' angolo di attrito medio
    Private m_fimed As Double

    ' coesione media
    Private m_coemed As Double

    ' angolo di attrito di calcolo medio del terreno
    Private m_dmed As Double

    ' adesione di calcolo media del terreno
    Private m_amed As Double

    ' resistenza alla traslazione HD parallela alla base della fondazione con angolo di attrito nulle tra il terreno ed il piano di fondazione
    Private m_rd As Double

    ' resistenza per spinta passiva dovuta al rinterro in condizioni drenate
    Private m_rpdkp As Double

    ' resistenza per spinta attiva dovuta al rinterro in condizioni drenate
    Private m_rpdka As Double

    ' RPD = Max(rpdkp-rpdka,0) spinta passiva dovuta al rinterro in condizioni drenate
    Private m_rpd As Double

    ' verifica allo scorrimento
    Private m_ok As Boolean

    ' fattore di sicurezza
    Private m_fsh As Double

    ''' <summary>
    ''' Costruttore di default
    ''' </summary>
    Public Sub New()
        m_cec = False
        ' A new object reports no calculation done and a failed check until Calcola succeeds.
        m_dir = G3dVettore.Zero
        m_hd = 0.0
        m_fimed = 0.0
        m_coemed = 0.0
        m_dmed = 0.0
        m_amed = 0.0
        m_rd = 0.0
        m_rpdkp = 0.0
        m_rpdka = 0.0
        m_rpd = 0.0
        m_ok = False
        m_fsh = 0.0
    End Sub
    ''' <summary>
    ''' Costruttore di copia
    ''' </summary>
    ''' <param name="o">Oggetto da copiare</param>
    Public Sub New(ByVal o As GeoDatiFondSupResScorDrenata)
        m_cec = o.m_cec
        m_dir = o.m_dir
        m_hd = o.m_hd
        m_fimed = o.m_fimed
        m_coemed = o.m_coemed
        m_dmed = o.m_dmed
        m_amed = o.m_amed
        m_rd = o.m_rd
        m_rpdkp = o.m_rpdkp
        m_rpdka = o.m_rpdka
        m_rpd = o.m_rpd
        m_ok = o.m_ok
        m_fsh = o.m_fsh
    End Sub
    ''' <summary>
    ''' Calcolo eseguito correttamente.
    ''' </summary>
    Public ReadOnly Property CalcoloEseguitoCorrettamente() As Boolean
        Get
            Return m_cec
        End Get
    End Property
    ''' <summary>
    ''' Angolo di attrito medio del terreno.
    ''' </summary>
    Public ReadOnly Property TerFiMedio() As Double
        Get
            Return m_fimed
        End Get
    End Property
    ''' <summary>
    ''' Coesione media del terreno.
    ''' </summary>
    Public ReadOnly Property TerCoeMedio() As Double
        Get
            Return m_coemed
        End Get
    End Property
    ''' <summary>
    ''' Angolo di attrito di calcolo, fra il piano di fondazione ed il terreno.
    ''' </summary>
    Public ReadOnly Property PpDeltaMedio() As Double
        Get
            Return m_dmed
        End Get
    End Property
    ''' <summary>
    ''' Adesione di calcolo, fra il piano di fondazione ed il terreno.
    ''' </summary>
    Public ReadOnly Property PpAdeMedio() As Double
        Get
            Return m_amed
        End Get
    End Property
    ''' <summary>
    ''' Resistenza orizzontale includendo l'attrito fra il piano di fondazione ed il terreno (SLU).
    ''' </summary>
    Public ReadOnly Property ScorHlimb() As Double
        Get
            Return m_rd
        End Get
    End Property
    ''' <summary>
    ''' Resistenza orizzontale proveniente dal rinterro drenato (SLU).
    ''' </summary>
    Public ReadOnly Property ScorHlimp() As Double
        Get
            Return m_rpd
        End Get
    End Property
    ''' <summary>
    ''' Resistenza orizzontale totale (SLU).
    ''' </summary>
    Public ReadOnly Property ScorHlim() As Double
        Get
            ' Total resistance is the sum of the base resistance and the net backfill
            ' resistance, both already reduced by the partial factors.
            Return m_rd + m_rpd
        End Get
    End Property
    ''' <summary>
    '''  Azione orizzontale sulla fondazione (SLU).
    ''' </summary>
    Public ReadOnly Property ScorHapp() As Double
        Get
            Return m_hd
        End Get
    End Property
    ''' <summary>
    ''' Risultato della verifica.
    ''' </summary>
    Public ReadOnly Property VerOk() As Boolean
        Get
            Return m_ok
        End Get
    End Property
    ''' <summary>
    ''' Fattore di sicurezza.
    ''' </summary>
    Public ReadOnly Property VerFs() As Double
        Get
            Return m_fsh
        End Get
    End Property

    ''' <summary>
    ''' Calcolo della resistenza allo scorrimento con piano di fondazione orizzontale su terreno omogeneo e traslabile indefinitamente.
    ''' </summary>
    ''' <param name="pp">piano di posa rettangolare</param>
    ''' <param name="pa">pareti</param>
    ''' <param name="so">sondaggio verticale</param>
    ''' <param name="dc">descrizione caso di carico</param>
    ''' <param name="opz">opzioni di calcolo</param>
    Friend Function Calcola(ByVal pp As GeoDatiFondSupPianoPosaRettangolare, ByVal pa() As GeoDatiFondSupPareteRettangolare, ByVal so As IGeoSondaggioVerticale, ByVal dc As GeoDatiFondSupCasoCarico, ByVal opz As GeoFondSup.OpzCalcolo) As Boolean
        ' Uses the shared extended error listener when the caller gives none.
        Return Me.Calcola(pp, pa, so, dc, opz, Err.PattumieraErroriEsteso)
    End Function
    ''' <summary>
    ''' Calcolo della resistenza allo scorrimento con piano di fondazione orizzontale su terreno omogeneo e traslabile indefinitamente.
    ''' </summary>
    ''' <param name="pp">piano di posa rettangolare</param>
    ''' <param name="pa">pareti</param>
    ''' <param name="so">sondaggio verticale</param>
    ''' <param name="dc">descrizione caso di carico</param>
    ''' <param name="opz">opzioni di calcolo</param>
    ''' <param name="eer">ascoltatore degli errori</param>
    Friend Function Calcola(ByVal pp As GeoDatiFondSupPianoPosaRettangolare, ByVal pa() As GeoDatiFondSupPareteRettangolare, ByVal so As IGeoSondaggioVerticale, ByVal dc As GeoDatiFondSupCasoCarico, ByVal opz As GeoFondSup.OpzCalcolo, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' Flags are reset first, so any early return leaves the result marked as not computed
        ' and not passed.
        m_cec = False
        m_ok = False
        m_fsh = 0
        Dim i, j As Integer
        Dim kmu As Double ' coefficiente moltiplicazione angolo d'attrito (gamma_fi = 1 e gamma_coe = 1 e gamma_su = 0)
        Dim kcu As Double ' coefficiente moltiplicazione coesione (gamma_fi = 1 e gamma_coe = 1 e gamma_su = 0)
        Dim kpp As Double ' coefficiente moltiplicazione peso proprio (gamma_fi = 1 e gamma_coe = 1 e gamma_su = 0)
        Dim gmg1fav As Double ' gamma G1 favorevole
        Dim gmg1sfa As Double ' gamma G1 sfavorevole
        Dim h As G3dVettore
        ' A zero-length base or length axis is taken to mean a base of zero area, and the
        ' calculation stops.
        m_dir = pp.VersoreParalleloBase
        If m_dir.Modulo2 <= 0 Then
            eer.Errore("GeoDatiFondSupResScorDrenata: il piano di posa ha area nulla (RIBALTAMENTO!).", Err.LivelloErrore.Normale)
            Return False
        End If
        h = pp.VersoreParalleloLunghezza
        If h.Modulo2 <= 0 Then
            eer.Errore("GeoDatiFondSupResScorDrenata: il piano di posa ha area nulla (RIBALTAMENTO!).", Err.LivelloErrore.Normale)
            Return False
        End If
        ' Combines the two horizontal load components into one vector. Its length is HD and
        ' its unit direction is kept in m_dir. With unit, orthogonal axes, Hb = 30 and Hl = 40
        ' give HD = 50 and a direction of (0.6, 0.8).
        m_dir = pp.Hb * m_dir + pp.Hl * h
        m_hd = m_dir.Modulo
        m_dir.Versore()
        m_rd = 0
        m_dmed = 0
        m_amed = 0
        ' The means of friction and cohesion are already corrected by the soil factors when
        ' those are in use. That is why kmu/kcu are applied only to the backfill thrust below.
        If Not CalcolaParametriMediPesati(pp, so, dc, m_fimed, m_coemed, eer) Then Return False
        ' The design base friction and adhesion are fixed fractions of the mean soil values.
        ' Example: fi = 30 with a ratio of 2/3 gives delta = 20.
        m_dmed = m_fimed * opz.BaseDeltaSuFi
        m_amed = m_coemed * opz.BaseAderenzaSuCoe
        ' Adhesion acts over the whole base area B * L.
        m_rd = m_amed * pp.B * pp.L
        ' Friction on the base counts only when V is negative, so -V * tan(delta) adds a
        ' positive term. Delta is in degrees and is converted to radians. Example: V = -100,
        ' delta = 20 gives 100 * 0.364 = 36.4 added to the adhesion term.
        If pp.V < 0 Then
            m_rd -= pp.V * Math.Tan(m_dmed * Math.PI / 180.0)
        End If
        kmu = 1
        kcu = 1
        kpp = 1
        If dc.UsaFsTerreno Then
            kmu = dc.FsTerreno.GammaFi
            kcu = dc.FsTerreno.GammaCoe
            kpp = dc.FsTerreno.GammaSu
        End If
        gmg1fav = 1
        gmg1sfa = 1
        If dc.UsaFsAzioni Then
            gmg1fav = dc.FsAzioni.GammaG1Fav
            gmg1sfa = dc.FsAzioni.GammaG1Sfa
        End If
        m_rpdkp = 0
        m_rpdka = 0
        Dim vn As G3dVettore
        Dim agk As Double
        Dim ska As GeoMuroSpintaKaKp.SpintaRettangolo
        Dim skp As GeoMuroSpintaKaKp.SpintaRettangolo
        For i = 0 To pa.Length - 1
            For j = 0 To pa(i).NumeroFacce - 1
                vn = pa(i).Faccia(j).VersoreNormale
                ' The sign of the dot product between the face normal and the load direction
                ' decides whether the backfill on that face acts as active or passive thrust.
                ' Faces with a product within 1e-8 of zero lie parallel to the load and are
                ' skipped.
                agk = vn * m_dir
                If Math.Abs(agk) > 0.00000001 Then
                    If agk < 0 Then ' la forza spinge in direzione contraria ad un'eventuale spinta attiva
                        ' Active thrust opposes the check. It is built without the G1
                        ' factor here and multiplied by the unfavourable one further on.
                        ' Passive thrust below uses the favourable one.
                        ska = New GeoMuroSpintaKaKp.SpintaRettangolo(1, 1, kmu, kcu, kpp)
                        ska.DeltaSuFiKa = opz.DeltaSuFiKaScorrimento
                        ' If the thrust calculation fails for a face, that face adds nothing
                        ' and the loop goes on without reporting an error.
                        If ska.Calcola(so, pa(i).Faccia(j)) Then
                            ' Only the component of the thrust along the load direction is
                            ' taken.
                            m_rpdka -= m_dir * ska.ForzaKaDrenTot
                        End If
                    Else ' la forza spinge in direzione di un'eventuale spinta passiva
                        skp = New GeoMuroSpintaKaKp.SpintaRettangolo(gmg1fav, gmg1fav, kmu, kcu, kpp)
                        skp.DeltaSuFiKp = opz.DeltaSuFiKpScorrimento
                        If skp.Calcola(so, pa(i).Faccia(j)) Then
                            m_rpdkp += m_dir * skp.ForzaKpDrenTot
                        End If
                    End If
                End If
            Next
        Next
        ' The scorrimento coefficients are applied before the partial factors. Passive and
        ' base resistances are then divided by their resistance factors, and active thrust is
        ' multiplied by the unfavourable action factor.
        m_rpdkp *= opz.CoefKpScorrimento
        m_rpdka *= opz.CoefKaScorrimento
        If dc.UsaFsFondSup Then
            m_rpdkp /= dc.FsFondSup.GammaRe
            m_rd /= dc.FsFondSup.GammaRh
        End If
        If dc.UsaFsAzioni Then
            m_rpdka *= dc.FsAzioni.GammaG1Sfa
        End If
        ' The net backfill contribution is clamped at zero, so a larger active thrust never
        ' lowers the base resistance. Example: kp part 20 and ka part 25 give 0, not -5.
        m_rpd = Math.Max(m_rpdkp - m_rpdka, 0)
        ' A load exactly equal to the total resistance passes the check.
        If m_hd > m_rd + m_rpd Then
            m_ok = False
        Else
            m_ok = True
        End If
        ' With no horizontal load the factor is set to 1.0 rather than dividing by zero. HD
        ' comes from a modulus, so only an exact zero takes this branch.
        If Math.Abs(m_hd) <= 0 Then
            m_fsh = 1.0
        Else
            m_fsh = (m_rd + m_rpd) / m_hd
        End If
        m_cec = True
        Return True
    End Function
    Private Function CalcolaParametriMediPesati(ByVal pp As GeoDatiFondSupPianoPosaRettangolare, ByVal so As IGeoSondaggioVerticale, ByVal dc As GeoDatiFondSupCasoCarico, ByRef fimed As Double, ByRef coemed As Double, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' Zeroed first, so a failed call returns zero means.
        fimed = 0
        coemed = 0
        Dim c As G3dPunto = pp.Centro
        Dim e As Double = pp.ZMax - pp.ZMin
        ' A flat base has no thickness to weight over, so the stratum at the centre elevation
        ' supplies the values directly.
        If e <= 0.00000001 Then
            ' caso della  fondazione superficiale in cui ZMax=ZMin
            Dim s0 As GeoTerreno
            s0 = Geo.StratoQuota(so, c.z)
            If s0 Is Nothing Then
                eer.Errore("GeoDatiFondSupResScorDrenata: terreno assente alla base della fondazione.", Err.LivelloErrore.Normale)
                Return False
            End If
            fimed = s0.FiMedio
            coemed = s0.CoeMedio
            ' Soil factors are applied to the weighted mean, not to each layer.
            If dc.UsaFsTerreno Then
                fimed = dc.FsTerreno.FiCorretto(fimed)
                coemed = dc.FsTerreno.CoeCorretto(coemed)
            End If
            Return True
        End If
        Dim arr() As GenTernaStr(Of G3dPunto, Integer, Integer)
        Dim i As Integer
        Dim t As Double
        Dim d, a, p As Double
        ' Intersects the vertical through the base centre between ZMax and ZMin. Consecutive
        ' points bound one layer segment.
        arr = Geo.IntersecaSondaggio(so, New G3dPunto(c.x, c.y, pp.ZMax), New G3dPunto(c.x, c.y, pp.ZMin))
        ' At least two points are needed to form a segment.
        If arr.Length < 2 Then
            eer.Errore("GeoDatiFondSupResScorDrenata: terreno assente alla base della fondazione.", Err.LivelloErrore.Normale)
            Return False
        End If
        ' Each layer is weighted by its share of the thickness e. Example: e = 2 with 1.5 m at
        ' fi 30 and 0.5 m at fi 20 gives 0.75 * 30 + 0.25 * 20 = 27.5. Segments with a
        ' negative stratum index add nothing, so in that case the weights sum to less than 1.
        For i = 0 To arr.Length - 2
            If arr(i).Ele2 >= 0 Then
                a = so.StratoInd(arr(i).Ele2).FiMedio
                d = so.StratoInd(arr(i).Ele2).CoeMedio
                p = arr(i).Ele1.z - arr(i + 1).Ele1.z
                t = p / e
                fimed += a * t
                coemed += d * t
            End If
        Next
        If dc.UsaFsTerreno Then
            fimed = dc.FsTerreno.FiCorretto(fimed)
            coemed = dc.FsTerreno.CoeCorretto(coemed)
        End If
        Return True
    End Function
#Region "IClonable"
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
    ''' <summary>
    ''' Copia.
    ''' </summary>
    Public Function Clone() As GeoDatiFondSupResScorDrenata
        Return New GeoDatiFondSupResScorDrenata(Me)
    End Function
#End Region
#Region "IComparabile"
    ''' <summary>
    ''' Uguaglianza.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoDatiFondSupResScorDrenata Then Return False
        Dim o As GeoDatiFondSupResScorDrenata = DirectCast(obj, GeoDatiFondSupResScorDrenata)
        If m_cec <> o.m_cec Then Return False
        If m_dir <> o.m_dir Then Return False
        If m_hd <> o.m_hd Then Return False
        If m_fimed <> o.m_fimed Then Return False
        If m_coemed <> o.m_coemed Then Return False
        If m_dmed <> o.m_dmed Then Return False
        If m_amed <> o.m_amed Then Return False
        If m_rd <> o.m_rd Then Return False
        If m_rpdkp <> o.m_rpdkp Then Return False
        If m_rpdka <> o.m_rpdka Then Return False
        If m_rpd <> o.m_rpd Then Return False
        If m_ok <> o.m_ok Then Return False
        If m_fsh <> o.m_fsh Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Uguaglianza.
    ''' </summary>
    Public Shared Operator =(ByVal a As GeoDatiFondSupResScorDrenata, ByVal b As GeoDatiFondSupResScorDrenata) As Boolean
        ' A Nothing left operand equals only a Nothing right operand. The <> operator below
        ' gives the opposite.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(CObj(b))
    End Operator
    ''' <summary>
    ''' Diversita'.
    ''' </summary>
    Public Shared Operator <>(ByVal a As GeoDatiFondSupResScorDrenata, ByVal b As GeoDatiFondSupResScorDrenata) As Boolean
        Return Not (a = b)
    End Operator
#End Region
#Region "IXmlConvertibile"
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("GeoDatiFondSupResScorDrenata", ns_uri)
        ' The version must be the first attribute, because ConvertiDaXml requires it in that
        ' position.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("cec", ns_uri, XmlConvert.ToString(m_cec))
        wrt.WriteAttributeString("hd", ns_uri, XmlConvert.ToString(m_hd))
        wrt.WriteAttributeString("fimed", ns_uri, XmlConvert.ToString(m_fimed))
        wrt.WriteAttributeString("coemed", ns_uri, XmlConvert.ToString(m_coemed))
        wrt.WriteAttributeString("dmed", ns_uri, XmlConvert.ToString(m_dmed))
        wrt.WriteAttributeString("amed", ns_uri, XmlConvert.ToString(m_amed))
        wrt.WriteAttributeString("rd", ns_uri, XmlConvert.ToString(m_rd))
        wrt.WriteAttributeString("rpdkp", ns_uri, XmlConvert.ToString(m_rpdkp))
        wrt.WriteAttributeString("rpdka", ns_uri, XmlConvert.ToString(m_rpdka))
        wrt.WriteAttributeString("rpd", ns_uri, XmlConvert.ToString(m_rpd))
        wrt.WriteAttributeString("ok", ns_uri, XmlConvert.ToString(m_ok))
        wrt.WriteAttributeString("fsh", ns_uri, XmlConvert.ToString(m_fsh))
        ' The direction is written as a child element after all attributes. The reader relies
        ' on this.
        m_dir.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub
    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiFondSupResScorDrenata" Then Throw New ErrXmlConvNomeElementoException("GeoDatiFondSupResScorDrenata", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoDatiFondSupResScorDrenata", "versione")
        Select Case rdr.Value
            Case "1.0"
            Case Else
                Throw New ErrXmlConvVersioneException("GeoDatiFondSupResScorDrenata", rdr.Value)
        End Select
        ' Unknown attributes are ignored. A missing attribute leaves the current field value
        ' unchanged.
        Do While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "cec"
                    m_cec = XmlConvert.ToBoolean(rdr.Value)
                Case "hd"
                    m_hd = XmlConvert.ToDouble(rdr.Value)
                Case "fimed"
                    m_fimed = XmlConvert.ToDouble(rdr.Value)
                Case "coemed"
                    m_coemed = XmlConvert.ToDouble(rdr.Value)
                Case "dmed"
                    m_dmed = XmlConvert.ToDouble(rdr.Value)
                Case "amed"
                    m_amed = XmlConvert.ToDouble(rdr.Value)
                Case "rd"
                    m_rd = XmlConvert.ToDouble(rdr.Value)
                Case "rpdkp"
                    m_rpdkp = XmlConvert.ToDouble(rdr.Value)
                Case "rpdka"
                    m_rpdka = XmlConvert.ToDouble(rdr.Value)
                Case "rpd"
                    m_rpd = XmlConvert.ToDouble(rdr.Value)
                Case "ok"
                    m_ok = XmlConvert.ToBoolean(rdr.Value)
                Case "fsh"
                    m_fsh = XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop
        rdr.MoveToElement()
        Dim original_depth As Integer = rdr.Depth
        rdr.Read()
        ' An empty element has no direction child, so m_dir keeps its current value.
        If rdr.Depth <= original_depth Then Exit Sub
        Do
            If rdr.NodeType = XmlNodeType.Element Then
                ' The first child element is read as the direction. The reader is then moved
                ' past the end of this element, and any later children are skipped.
                m_dir.ConvertiDaXml(rdr, ns_uri)
                XmlConv.XmlEsciDaElemento(rdr, original_depth)
                Exit Sub
            End If
            rdr.Read()
        Loop While rdr.Depth > original_depth
    End Sub
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        ' A null or empty prefix gives the unqualified name.
        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoDatiFondSupResScorDrenata"
        Else
            Return ns_prefix & ":" & "GeoDatiFondSupResScorDrenata"
        End If
    End Function
#End Region
End Class
