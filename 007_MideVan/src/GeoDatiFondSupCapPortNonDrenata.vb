' Computes and stores the undrained bearing-capacity check of a rectangular shallow foundation
' over a vertical sounding, and writes every result to XML and reads it back. Calcola drives a
' run: it derives the ground-inclination angle, then calls DefinisciCuneo. DefinisciCuneo builds a
' 45° failure wedge below the footing centre and calls CalcolaParametriMediPesati to area-average
' Su and unit weight over it. Calcola then multiplies the coefficients into the limit pressure and
' compares that with the applied pressure. All intermediate values sit in private fields exposed
' by read-only properties, and the copy constructor, Equals and both XML methods cover the same
' full field set.
Imports System.Xml
Imports MideVan.G3d
Imports MideVan.Geo
<Serializable()> _
Public NotInheritable Class GeoDatiFondSupCapPortNonDrenata
    Implements ICloneable
    Implements IXmlConvertibile
    ''' <summary>
    ''' Set to True only as the last step of a successful Calcola and cleared at its start, so it
    ''' tells whether the other fields come from a complete run.
    ''' </summary>
    Private m_cec As Boolean = False
    ''' <summary>
    ''' Intersections of the wedge axis with the sounding, from centre to apex: Ele1 is the point,
    ''' Ele2 the layer index (negative means no soil) and Ele3 selects Gt over Gd when non-negative.
    ''' </summary>
    Private m_it As GenTernaStr(Of G3dPunto, Integer, Integer)() = {}
    Private m_sumed As Double = 0
    Private m_gtmed As Double = 0
    ''' <summary>
    ''' Wedge angle in degrees; DefinisciCuneo resets it to 45 on every run, so this initial value
    ''' and any value read from XML are overwritten.
    ''' </summary>
    Private m_alpha As Double = 45
    ''' <summary>
    ''' Wedge depth below the footing centre, 0.5·B·tan(m_alpha).
    ''' </summary>
    Private m_acr As Double = 0
    ''' <summary>
    ''' Three wedge points: index 0 is the apex, and indexes 1 and 2 are the centre shifted by plus
    ''' and minus m_vsb.
    ''' </summary>
    Private m_ptcr(2) As G3dPunto
    Private m_vsb As G3dVettore = G3dVettore.Zero 'semibase
    Private m_vsl As G3dVettore = G3dVettore.Zero 'semilunghezza
    ''' <summary>
    ''' Lateral overburden at the base, reduced by cos(alpha) on sloping ground and zero when the
    ''' lateral load is ignored.
    ''' </summary>
    Private m_qt As Double = 0
    Private m_Nc As Double = 0
    Private m_sc As Double = 0
    Private m_dc As Double = 0
    Private m_ibc As Double = 0
    Private m_ilc As Double = 0
    Private m_bc As Double = 0
    Private m_gc As Double = 0
    Private m_qg As Double = 0
    Private m_qlimc As Double = 0
    Private m_qlimq As Double = 0
    ''' <summary>
    ''' Limit pressure m_qlimc + m_qlimq, possibly reduced by FsFondSup.
    ''' </summary>
    Private m_qlim As Double = 0
    Private m_arid As Double = 0
    Private m_norlim As Double = 0
    Private m_qapp As Double = 0
    Private m_norapp As Double = 0
    Private m_ok As Boolean = False
    ''' <summary>
    ''' Safety factor m_qlim / m_qapp, or 1 when the applied pressure is not positive.
    ''' </summary>
    Private m_fsq As Double = 0
    Public Sub New()
        'impostazioni di default
    End Sub
    ''' <summary>
    ''' Field-by-field copy; each m_it triple goes through its own Clone, while the wedge points and
    ''' vectors are assigned directly.
    ''' </summary>
    Public Sub New(ByVal o As GeoDatiFondSupCapPortNonDrenata)
        m_cec = o.m_cec
        ReDim m_it(o.m_it.Length - 1)
        For i As Integer = 0 To m_it.Length - 1
            m_it(i) = o.m_it(i).Clone()
        Next
        m_sumed = o.m_sumed
        m_gtmed = o.m_gtmed
        m_alpha = o.m_alpha
        m_acr = o.m_acr
        For i As Integer = 0 To m_ptcr.Length - 1
            m_ptcr(i) = o.m_ptcr(i)
        Next
        m_vsb = o.m_vsb
        m_vsl = o.m_vsl
        m_qt = o.m_qt
        m_Nc = o.m_Nc
        m_sc = o.m_sc
        m_dc = o.m_dc
        m_ibc = o.m_ibc
        m_ilc = o.m_ilc
        m_bc = o.m_bc
        m_gc = o.m_gc
        m_qg = o.m_qg
        m_qlimc = o.m_qlimc
        m_qlimq = o.m_qlimq
        m_qlim = o.m_qlim
        m_arid = o.m_arid
        m_norlim = o.m_norlim
        m_qapp = o.m_qapp
        m_norapp = o.m_norapp
        m_ok = o.m_ok
        m_fsq = o.m_fsq
    End Sub
    Public ReadOnly Property CalcoloEseguitoCorrettamente() As Boolean
        Get
            Return m_cec
        End Get
    End Property
    ''' <summary>
    ''' Returns the field's own three-element array.
    ''' </summary>
    Public ReadOnly Property PuntiCuneo() As G3dPunto()
        Get
            Return m_ptcr
        End Get
    End Property
    Public ReadOnly Property VettoreSemiBase() As G3dVettore
        Get
            Return m_vsb
        End Get
    End Property
    Public ReadOnly Property VettoreSemiLunghezza() As G3dVettore
        Get
            Return m_vsl
        End Get
    End Property
    Public ReadOnly Property TerSuMedio() As Double
        Get
            Return m_sumed
        End Get
    End Property
    Public ReadOnly Property TerGtMedio() As Double
        Get
            Return m_gtmed
        End Get
    End Property
    Public ReadOnly Property PresQt() As Double
        Get
            Return m_qt
        End Get
    End Property
    Public ReadOnly Property CoefNc() As Double
        Get
            Return m_Nc
        End Get
    End Property
    Public ReadOnly Property CoefSc() As Double
        Get
            Return m_sc
        End Get
    End Property
    Public ReadOnly Property CoefDc() As Double
        Get
            Return m_dc
        End Get
    End Property
    Public ReadOnly Property CoefIbc() As Double
        Get
            Return m_ibc
        End Get
    End Property
    Public ReadOnly Property CoefIlc() As Double
        Get
            Return m_ilc
        End Get
    End Property
    Public ReadOnly Property CoefBc() As Double
        Get
            Return m_bc
        End Get
    End Property
    Public ReadOnly Property CoefGc() As Double
        Get
            Return m_gc
        End Get
    End Property
    Public ReadOnly Property CoefQg() As Double
        Get
            Return m_qg
        End Get
    End Property
    Public ReadOnly Property PresQlimc() As Double
        Get
            Return m_qlimc
        End Get
    End Property
    Public ReadOnly Property PresQlimq() As Double
        Get
            Return m_qlimq
        End Get
    End Property
    Public ReadOnly Property PresQlim() As Double
        Get
            Return m_qlim
        End Get
    End Property
    Public ReadOnly Property PresArea() As Double
        Get
            Return m_arid
        End Get
    End Property
    Public ReadOnly Property PresNorLim() As Double
        Get
            Return m_norlim
        End Get
    End Property
    Public ReadOnly Property PresQapp() As Double
        Get
            Return m_qapp
        End Get
    End Property
    Public ReadOnly Property PresNorApp() As Double
        Get
            Return m_norapp
        End Get
    End Property
    Public ReadOnly Property VerOk() As Boolean
        Get
            Return m_ok
        End Get
    End Property
    Public ReadOnly Property VerFs() As Double
        Get
            Return m_fsq
        End Get
    End Property
    ''' <summary>
    ''' Convenience overload that reports errors to Err.PattumieraErroriEsteso.
    ''' </summary>
    Friend Function Calcola(ByVal pp As GeoDatiFondSupPianoPosaRettangolare, ByVal vdb As G2dVettore, ByVal so As IGeoSondaggioVerticale, ByVal dc As GeoDatiFondSupCasoCarico, ByVal opz As GeoFondSup.OpzCalcolo) As Boolean
        Return Calcola(pp, vdb, so, dc, opz, Err.PattumieraErroriEsteso)
    End Function
    ''' <summary>
    ''' Returns False and leaves m_cec False if the wedge cannot be built or the overburden is
    ''' negative; fields set before the failure keep their partial values.
    ''' </summary>
    Friend Function Calcola(ByVal pp As GeoDatiFondSupPianoPosaRettangolare, ByVal vdb As G2dVettore, ByVal so As IGeoSondaggioVerticale, ByVal dc As GeoDatiFondSupCasoCarico, ByVal opz As GeoFondSup.OpzCalcolo, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' Cleared first so that an aborted run never leaves a previous success or safety factor in
        ' place.
        m_cec = False
        m_ok = False
        m_fsq = 0
        Dim alpha As Double = 0
        ' The ground plane is spanned by vb (slope along x from the Y inclination) and vc (slope
        ' along −y from the X inclination); alpha is the angle between the horizontal base
        ' direction vdb and its projection on that plane. With vdb = (1,0) and only a 10° Y
        ' inclination, vd is parallel to (−tan10°, 0, −1), the projected direction rises 10°, and
        ' alpha = 10. With both inclinations 0, alpha stays 0.
        If Math.Abs(opz.InclinazionePianoCampagnaX) > 0 OrElse Math.Abs(opz.InclinazionePianoCampagnaY) > 0 Then
            Dim va As New G3dVettore(vdb.u, vdb.v, 0)
            Dim vb As G3dVettore = New G3dVettore(1, 0, -1 * Math.Tan(opz.InclinazionePianoCampagnaY * Math.PI / 180))
            Dim vc As G3dVettore = New G3dVettore(0, -1, -1 * Math.Tan(opz.InclinazionePianoCampagnaX * Math.PI / 180))
            Dim vd As G3dVettore = vb.ProdVett(vc)
            vd.Versore()
            Dim vp As G3dVettore = G3d.ProiettaVettoreSuPiano(va, vd)
            alpha = Math.Abs(G3d.AngoloMin(va, vp) * 180 / Math.PI)
        End If
        ' Must run before the coefficients, because it fills m_sumed and m_gtmed, which IbNonDren,
        ' IlNonDren, GNonDren and m_qlimc all use.
        If Not DefinisciCuneo(pp, so, dc, eer) Then Return False
        If Not opz.TrascuraCaricoLaterale Then
            If dc.UsaFsTerreno Then
                ' With soil factors on, GammaGt is passed twice to TensSigmav alongside the base
                ' depth ZMax.
                m_qt = so.TensSigmav(pp.ZMax, dc.FsTerreno.GammaGt, dc.FsTerreno.GammaGt)
            Else
                m_qt = so.TensSigmav(pp.ZMax)
            End If
            If m_qt < 0 Then
                eer.Errore("GeoDatiFondSupCapPortNonDrenata: sovraccarico laterale totale negativo.", Err.LivelloErrore.Normale)
                Return False
            End If
            If alpha > 0 Then
                ' For example, qt = 40 with alpha = 10 gives 40 · cos10° ≈ 39.39.
                m_qt = m_qt * Math.Cos(alpha * Math.PI / 180)
            End If
        Else
            m_qt = 0
        End If
        ' coefficienti tecnici
        m_Nc = NcNonDren()
        m_sc = ScNonDren(pp.B, pp.L)
        ' Each factor falls back to the neutral value 1 when its input (depth, Hb, Hl, Ib, alpha)
        ' is zero, so an unused effect leaves m_qlimc unchanged.
        If pp.D > 0 Then
            m_dc = DcNonDren(pp.B, pp.D)
        Else
            m_dc = 1
        End If
        If pp.Hb <> 0 Then
            ' Only the magnitude of the horizontal force along B is used, so its sign does not
            ' change m_ibc.
            Dim abspehb As Double = Math.Abs(pp.Hb)
            m_ibc = IbNonDren(m_sumed, pp.B, pp.L, abspehb, m_Nc)
        Else
            m_ibc = 1
        End If
        If pp.Hl <> 0 Then
            Dim abspehl As Double = Math.Abs(pp.Hl)
            m_ilc = IlNonDren(m_sumed, pp.B, pp.L, abspehl, m_Nc)
        Else
            m_ilc = 1
        End If
        If pp.Ib > 0 Then
            m_bc = BcNonDren(pp.Ib)
        Else
            m_bc = 1
        End If
        ' GNonDren is given m_gc and m_qg to set on sloping ground; on flat ground they get the
        ' neutral 1 and 0.
        If alpha > 0 Then
            GNonDren(pp.B, pp.L, m_gtmed, alpha, m_gc, m_qg)
        Else
            m_gc = 1
            m_qg = 0
        End If
        ' portanza limite
        m_qlimc = m_sumed * m_Nc * m_sc * m_dc * m_ibc * m_ilc * m_bc * m_gc
        m_qlimq = m_qt + m_qg
        m_qlim = m_qlimc + m_qlimq
        ' applicazione eventuale FsFondSup
        If dc.UsaFsFondSup Then
            If m_qlim > m_qt Then
                Dim ql As Double = m_qt + (m_qlim - m_qt) / dc.FsFondSup.GammaRv
                m_qlim = ql
            End If
        End If
        ' verifiche
        m_arid = pp.B * pp.L
        m_norlim = m_qlim * m_arid 'ridotta
        ' The applied normal force is the negated V, so a negative V gives a positive compressive
        ' load.
        m_norapp = (-pp.V)
        m_qapp = m_norapp / m_arid
        ' Check example: B = 2, L = 3 gives area 6; V = −300 gives qapp = 50; with qlim = 126.96,
        ' m_ok is True and m_fsq ≈ 2.54.
        If m_qapp > m_qlim Then
            m_ok = False
        Else
            m_ok = True
        End If
        ' A zero or tensile load would make the ratio meaningless or negative, so the safety
        ' factor is pinned to 1.
        If m_qapp <= 0 Then
            m_fsq = 1
        Else
            m_fsq = m_qlim / m_qapp
        End If
        m_cec = True
        Return True
    End Function
    ''' <summary>
    ''' Fails with an error when the base normal has zero length, when the sounding yields no usable
    ''' intersections, or when the averaged wedge area is not positive.
    ''' </summary>
    Private Function DefinisciCuneo(ByVal pp As GeoDatiFondSupPianoPosaRettangolare, ByVal so As IGeoSondaggioVerticale, ByVal dc As GeoDatiFondSupCasoCarico, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim pc As G3dPunto = pp.Centro
        Dim vn As G3dVettore = pp.VersoreNormalePianoPosa
        ' A zero normal means the base has degenerated; this check runs before any geometry is
        ' built.
        If vn.Modulo2 <= 0 Then
            eer.Errore("GeoDatiFondSupCapPortNonDrenata: il piano di posa ha area nulla (RIBALTAMENTO!).", Err.LivelloErrore.Normale)
            Return False
        End If
        ' With the angle fixed at 45°, tgam = 1 and the wedge depth is half the width: B = 2 gives
        ' m_acr = 1.
        m_alpha = 45
        Dim am As Double = m_alpha * Math.PI / 180
        Dim tgam As Double = Math.Tan(am)
        m_acr = 0.5 * pp.B * tgam
        ' The apex lies m_acr from the centre, opposite to the base normal.
        Dim pacr As G3dPunto = pc.Traslato(vn, -m_acr)
        ' The intersections run from pc to pacr, so element 0 is at the centre and the last one at
        ' the apex.
        m_it = Geo.IntersecaSondaggio(so, pc, pacr)
        ' Passes m_sumed and m_gtmed ByRef so the averages land directly in the fields.
        If Not Me.CalcolaParametriMediPesati(m_it, pp.B, tgam, so, dc, m_sumed, m_gtmed, eer) Then Return False
        Dim v As G3dVettore = pp.VersoreParalleloBase
        ' Half-width and half-length vectors along the base axes; the two base corners of the
        ' wedge section are the centre plus and minus m_vsb.
        m_vsb = v * 0.5 * pp.B
        v = pp.VersoreParalleloLunghezza
        m_vsl = v * 0.5 * pp.L
        m_ptcr(0) = pacr
        m_ptcr(1) = pc.Traslato(m_vsb)
        m_ptcr(2) = pc.Traslato(-1 * m_vsb)
        Return True
    End Function
    ''' <summary>
    ''' Each stretch between consecutive intersections is a horizontal slice of the triangular
    ''' wedge. Its width narrows by 2·h/tan(angle) at mid-depth h and is multiplied by the stretch
    ''' length to give an area weight. Example with B = 2, tan = 1 and points at depths 0, 0.4 and
    ''' 1.0: the slices have areas 1.6·0.4 = 0.64 and 0.6·0.6 = 0.36. With Su values 30 and 50,
    ''' sumed = (19.2 + 18) / 1.0 = 37.2.
    ''' </summary>
    Private Function CalcolaParametriMediPesati(ByVal it As GenTernaStr(Of G3dPunto, Integer, Integer)(), ByVal bcn As Double, ByVal tgacn As Double, _
                                                 ByVal so As IGeoSondaggioVerticale, ByVal dc As GeoDatiFondSupCasoCarico, _
                                                 ByRef sumed As Double, ByRef gtmed As Double, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        If it.Length < 1 Then
            eer.Errore("GeoDatiFondSupCapPortDrenata: cuneo di rottura non calcolabile.", Err.LivelloErrore.Normale)
            Return False
        End If
        sumed = 0
        gtmed = 0
        Dim atot As Double = 0

        ' The loop stops one element early because each slice needs the next point; the last
        ' triple only closes the deepest slice, and its layer index is never read.
        For i As Integer = 0 To it.Length - 2
            If it(i).Ele2 < 0 Then
                eer.Errore("GeoDatiFondSupCapPortNonDrenata: terreno assente nel cuneo di rottura.", Err.LivelloErrore.Normale)
                Return False
            End If
            Dim pmed As G3dPunto = G3d.PuntoMedio(it(i).Ele1, it(i + 1).Ele1, 0.5)
            ' Depth is measured from the first intersection, the footing centre, to the slice
            ' midpoint.
            Dim hcr As Double = G3d.DistanzaPuntoPunto(it(0).Ele1, pmed)
            Dim w As Double = G3d.DistanzaPuntoPunto(it(i).Ele1, it(i + 1).Ele1)
            Dim bcr As Double = bcn - 2 * hcr / tgacn
            Dim a As Double = bcr * w
            atot += a
            Dim sui As Double = so.StratoInd(it(i).Ele2).SuMedio
            Dim gti As Double = so.StratoInd(it(i).Ele2).Gd
            ' Gd is the default and Gt replaces it when Ele3 is non-negative.
            If it(i).Ele3 >= 0 Then gti = so.StratoInd(it(i).Ele2).Gt
            ' Soil factors correct each layer value before weighting, so the averages are already
            ' design values.
            If dc.UsaFsTerreno Then
                sui = dc.FsTerreno.SuCorretto(sui)
                gti = dc.FsTerreno.GtCorretto(gti)
            End If
            sumed += (sui * a)
            gtmed += (gti * a)
        Next
        ' Also catches a single intersection, where the loop adds nothing and atot stays 0.
        If atot <= 0 Then
            eer.Errore("GeoDatiFondSupCapPortNonDrenata: cuneo di rottura non calcolabile.", Err.LivelloErrore.Normale)
            Return False
        End If
        sumed /= atot
        gtmed /= atot
        Return True
    End Function
    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
    Public Function Clone() As GeoDatiFondSupCapPortNonDrenata
        Return New GeoDatiFondSupCapPortNonDrenata(Me)
    End Function
    ''' <summary>
    ''' Compares every field exactly, including doubles with =, so two results agree only if every
    ''' intermediate value is bit-identical.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Nothing Then Return False
        If Not TypeOf obj Is GeoDatiFondSupCapPortNonDrenata Then Return False
        Dim a As GeoDatiFondSupCapPortNonDrenata = CType(obj, GeoDatiFondSupCapPortNonDrenata)
        If Not m_cec = a.m_cec Then Return False
        If Not m_it.Length = a.m_it.Length Then Return False
        For i As Integer = 0 To m_it.Length - 1
            ' Object.Equals is used for the triples, so the comparison relies on GenTernaStr's own
            ' Equals.
            If Not (Object.Equals(m_it(i), a.m_it(i))) Then Return False
        Next
        If Not m_sumed = a.m_sumed Then Return False
        If Not m_gtmed = a.m_gtmed Then Return False
        If Not m_alpha = a.m_alpha Then Return False
        If Not m_acr = a.m_acr Then Return False
        If Not m_ptcr.Length = a.m_ptcr.Length Then Return False
        For i As Integer = 0 To m_ptcr.Length - 1
            If Not (m_ptcr(i) = a.m_ptcr(i)) Then Return False
        Next
        If Not (m_vsb = a.m_vsb) Then Return False
        If Not (m_vsl = a.m_vsl) Then Return False
        If Not m_qt = a.m_qt Then Return False
        If Not m_Nc = a.m_Nc Then Return False
        If Not m_sc = a.m_sc Then Return False
        If Not m_dc = a.m_dc Then Return False
        If Not m_ibc = a.m_ibc Then Return False
        If Not m_ilc = a.m_ilc Then Return False
        If Not m_bc = a.m_bc Then Return False
        If Not m_gc = a.m_gc Then Return False
        If Not m_qg = a.m_qg Then Return False
        If Not m_qlimc = a.m_qlimc Then Return False
        If Not m_qlimq = a.m_qlimq Then Return False
        If Not m_qlim = a.m_qlim Then Return False
        If Not m_arid = a.m_arid Then Return False
        If Not m_norlim = a.m_norlim Then Return False
        If Not m_qapp = a.m_qapp Then Return False
        If Not m_norapp = a.m_norapp Then Return False
        If Not m_ok = a.m_ok Then Return False
        If Not m_fsq = a.m_fsq Then Return False
        Return True
    End Function
    Public Shared Operator =(ByVal a As GeoDatiFondSupCapPortNonDrenata, ByVal b As GeoDatiFondSupCapPortNonDrenata) As Boolean
        ' When a is Nothing, the result is True only if b is Nothing too.
        If CObj(a) Is Nothing Then Return CObj(b) Is Nothing
        Return a.Equals(CObj(b))
    End Operator
    Public Shared Operator <>(ByVal a As GeoDatiFondSupCapPortNonDrenata, ByVal b As GeoDatiFondSupCapPortNonDrenata) As Boolean
        ' Routed through = so that Nothing operands follow the same rule.
        Return Not (a = b)
    End Operator
    ''' <summary>
    ''' The attribute "versione" is written first because ConvertiDaXml requires it as the first
    ''' attribute. The child elements follow a fixed order: m_it count, then point, layer and Ele3
    ''' for each triple, then the wedge points, then m_vsb and m_vsl.
    ''' </summary>
    Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("GeoDatiFondSupCapPortNonDrenata", ns_uri)
        'attributi
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("cec", ns_uri, XmlConvert.ToString(m_cec))
        wrt.WriteAttributeString("sumed", ns_uri, XmlConvert.ToString(m_sumed))
        wrt.WriteAttributeString("gtmed", ns_uri, XmlConvert.ToString(m_gtmed))
        wrt.WriteAttributeString("alpha", ns_uri, XmlConvert.ToString(m_alpha))
        wrt.WriteAttributeString("acr", ns_uri, XmlConvert.ToString(m_acr))
        wrt.WriteAttributeString("qt", ns_uri, XmlConvert.ToString(m_qt))
        wrt.WriteAttributeString("Nc", ns_uri, XmlConvert.ToString(m_Nc))
        wrt.WriteAttributeString("sc", ns_uri, XmlConvert.ToString(m_sc))
        wrt.WriteAttributeString("dc", ns_uri, XmlConvert.ToString(m_dc))
        wrt.WriteAttributeString("ibc", ns_uri, XmlConvert.ToString(m_ibc))
        wrt.WriteAttributeString("ilc", ns_uri, XmlConvert.ToString(m_ilc))
        wrt.WriteAttributeString("bc", ns_uri, XmlConvert.ToString(m_bc))
        wrt.WriteAttributeString("gc", ns_uri, XmlConvert.ToString(m_gc))
        wrt.WriteAttributeString("qg", ns_uri, XmlConvert.ToString(m_qg))
        wrt.WriteAttributeString("qlimc", ns_uri, XmlConvert.ToString(m_qlimc))
        wrt.WriteAttributeString("qlimq", ns_uri, XmlConvert.ToString(m_qlimq))
        wrt.WriteAttributeString("qlim", ns_uri, XmlConvert.ToString(m_qlim))
        wrt.WriteAttributeString("arid", ns_uri, XmlConvert.ToString(m_arid))
        wrt.WriteAttributeString("norlim", ns_uri, XmlConvert.ToString(m_norlim))
        wrt.WriteAttributeString("qapp", ns_uri, XmlConvert.ToString(m_qapp))
        wrt.WriteAttributeString("norapp", ns_uri, XmlConvert.ToString(m_norapp))
        wrt.WriteAttributeString("ok", ns_uri, XmlConvert.ToString(m_ok))
        wrt.WriteAttributeString("fsq", ns_uri, XmlConvert.ToString(m_fsq))
        'elementi
        XmlConv.XmlEleIntegerSalva(wrt, ns_uri, m_it.Length)
        For i As Integer = 0 To m_it.Length - 1
            m_it(i).Ele1.ConvertiInXml(wrt, ns_uri)
            XmlConv.XmlEleIntegerSalva(wrt, ns_uri, m_it(i).Ele2)
            XmlConv.XmlEleIntegerSalva(wrt, ns_uri, m_it(i).Ele3)
        Next
        XmlConv.XmlTCollectionSalva(Of G3dPunto)(wrt, ns_uri, m_ptcr)
        m_vsb.ConvertiInXml(wrt, ns_uri)
        m_vsl.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub
    Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiFondSupCapPortNonDrenata" Then
            Throw New ErrXmlConvNomeElementoException("GeoDatiFondSupCapPortNonDrenata", rdr.LocalName)
        End If
        'attributi
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoDatiFondSupCapPortNonDrenata", "versione")
        End If
        If rdr.Value <> "1.0" Then
            Throw New ErrXmlConvVersioneException("GeoDatiFondSupCapPortNonDrenata", rdr.Value)
        End If
        ' Remaining attributes may come in any order; unknown names are ignored, and fields
        ' without an attribute keep their current values.
        Do
            Select Case rdr.LocalName
                Case "cec"
                    m_cec = XmlConvert.ToBoolean(rdr.Value)
                Case "sumed"
                    m_sumed = XmlConvert.ToDouble(rdr.Value)
                Case "gtmed"
                    m_gtmed = XmlConvert.ToDouble(rdr.Value)
                Case "alpha"
                    m_alpha = XmlConvert.ToDouble(rdr.Value)
                Case "acr"
                    m_acr = XmlConvert.ToDouble(rdr.Value)
                Case "qt"
                    m_qt = XmlConvert.ToDouble(rdr.Value)
                Case "Nc"
                    m_Nc = XmlConvert.ToDouble(rdr.Value)
                Case "sc"
                    m_sc = XmlConvert.ToDouble(rdr.Value)
                Case "dc"
                    m_dc = XmlConvert.ToDouble(rdr.Value)
                Case "ibc"
                    m_ibc = XmlConvert.ToDouble(rdr.Value)
                Case "ilc"
                    m_ilc = XmlConvert.ToDouble(rdr.Value)
                Case "bc"
                    m_bc = XmlConvert.ToDouble(rdr.Value)
                Case "gc"
                    m_gc = XmlConvert.ToDouble(rdr.Value)
                Case "qg"
                    m_qg = XmlConvert.ToDouble(rdr.Value)
                Case "qlimc"
                    m_qlimc = XmlConvert.ToDouble(rdr.Value)
                Case "qlimq"
                    m_qlimq = XmlConvert.ToDouble(rdr.Value)
                Case "qlim"
                    m_qlim = XmlConvert.ToDouble(rdr.Value)
                Case "arid"
                    m_arid = XmlConvert.ToDouble(rdr.Value)
                Case "norlim"
                    m_norlim = XmlConvert.ToDouble(rdr.Value)
                Case "qapp"
                    m_qapp = XmlConvert.ToDouble(rdr.Value)
                Case "norapp"
                    m_norapp = XmlConvert.ToDouble(rdr.Value)
                Case "ok"
                    m_ok = XmlConvert.ToBoolean(rdr.Value)
                Case "fsq"
                    m_fsq = XmlConvert.ToDouble(rdr.Value)
            End Select
        Loop While rdr.MoveToNextAttribute()
        rdr.MoveToElement()    'si riposiziona sull'elemento
        'elementi
        Dim depth As Integer = rdr.Depth
        rdr.Read()                              'si posiziona sull'elemento successivo
        If rdr.Depth <= depth Then Exit Sub
        ' Skips whitespace and other non-element nodes until the first child element.
        While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub
        End While
        Dim lenit As Integer = XmlConv.XmlEleIntegerLeggi(rdr, ns_uri)
        ' A count of 0 gives ReDim m_it(-1), an empty array.
        ReDim m_it(lenit - 1)
        For i As Integer = 0 To m_it.Length - 1
            m_it(i) = New GenTernaStr(Of G3dPunto, Integer, Integer)
            While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub ' errore di formato
            End While
            m_it(i).Ele1.ConvertiDaXml(rdr, ns_uri)
            While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub ' errore di formato
            End While
            m_it(i).Ele2 = XmlConv.XmlEleIntegerLeggi(rdr, ns_uri)
            While rdr.NodeType <> Xml.XmlNodeType.Element
                rdr.Read()
                If rdr.Depth <= depth Then Exit Sub ' errore di formato
            End While
            m_it(i).Ele3 = XmlConv.XmlEleIntegerLeggi(rdr, ns_uri)
        Next
        While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub ' errore di formato
        End While
        ' Replaces the three-point array with whatever collection was stored.
        m_ptcr = XmlConv.XmlTCollectionLeggi(Of G3dPunto)(rdr, ns_uri)
        While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub ' errore di formato
        End While
        m_vsb.ConvertiDaXml(rdr, ns_uri)
        While rdr.NodeType <> Xml.XmlNodeType.Element
            rdr.Read()
            If rdr.Depth <= depth Then Exit Sub ' errore di formato
        End While
        m_vsl.ConvertiDaXml(rdr, ns_uri)
        XmlConv.XmlEsciDaElemento(rdr, depth)               'si sposta sul nodo da esaminare (se possibile)
    End Sub
    ''' <summary>
    ''' Returns the qualified element name "prefix:GeoDatiFondSupCapPortNonDrenata", or the bare
    ''' name when the prefix is null or empty.
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
        If String.IsNullOrEmpty(ns_prefix) Then
            Return ("GeoDatiFondSupCapPortNonDrenata")
        End If
        Return ns_prefix & ":" & "GeoDatiFondSupCapPortNonDrenata"
    End Function
End Class
