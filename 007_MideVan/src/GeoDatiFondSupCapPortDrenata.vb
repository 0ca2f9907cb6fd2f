Imports System.Xml

''' <summary>
''' Capacità portante di una fondazione superficiale rettangolare in condizioni drenate (formula
''' generale con i fattori dei metodi scelti nelle opzioni di calcolo), sibling di
''' <see cref="GeoDatiFondSupCapPortNonDrenata"/>. I parametri del terreno sono le medie pesate
''' sull'area del cuneo di rottura sotto il piano di posa, di profondità B/2·tan(45°+φ/2).
''' </summary>
<Serializable()> _
Public NotInheritable Class GeoDatiFondSupCapPortDrenata
    Implements ICloneable
    Implements IXmlConvertibile

    ''' <summary>
    ''' Keys of every stored result. Equals compares them and ConvertiInXml writes them, so a key
    ''' that Calcola adds to m_v but that is missing here is neither saved nor compared.
    ''' ConvertiDaXml still reads any attribute it finds.
    ''' </summary>
    Private Shared ReadOnly m_chiavi As String() = {"fimed", "coemed", "g1med", "gmed", "rqdmed", "alpha", "acr", "q1", _
        "Nc", "Nq", "Ng", "sc", "sq", "sg", "dc", "dq", "dg", "ibc", "ibq", "ibg", "ilc", "ilq", "ilg", _
        "bc", "bq", "bg", "gc", "gq", "gg", "hc", "hq", "hg", "pc", "pq", "pg", "ir", "ircrit", "crqd", _
        "qlimc", "qlimq", "qlimg", "qlim", "area", "norlim", "qapp", "norapp", "fsq"}

    ''' <summary>
    ''' Set to True only as the last step of a Calcola that succeeds. Each new call resets it first,
    ''' so a failed call leaves it False.
    ''' </summary>
    Private m_cec As Boolean = False
    ''' <summary>
    ''' Result of the check, qapp &lt;= qlim. It stays False whenever Calcola stops early.
    ''' </summary>
    Private m_ok As Boolean = False
    ''' <summary>
    ''' All numeric results, keyed by the names in m_chiavi. A key that is absent reads as 0 through
    ''' V.
    ''' </summary>
    Private m_v As New Dictionary(Of String, Double)
    ''' <summary>
    ''' Three points of the failure wedge: the apex below the centre, then the two ends of the base.
    ''' </summary>
    Private m_ptcr(2) As G3dPunto
    ''' <summary>
    ''' Half the base width along the base direction. It is Zero until Calcola runs.
    ''' </summary>
    Private m_vsb As G3dVettore = G3dVettore.Zero
    Private m_vsl As G3dVettore = G3dVettore.Zero

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copy constructor. The dictionary and the point array are new objects, so later writes to the
    ''' copy's m_v or m_ptcr slots leave the source unchanged.
    ''' </summary>
    Public Sub New(ByVal o As GeoDatiFondSupCapPortDrenata)
        m_cec = o.m_cec
        m_ok = o.m_ok
        m_v = New Dictionary(Of String, Double)(o.m_v)
        m_ptcr = CType(o.m_ptcr.Clone(), G3dPunto())
        m_vsb = o.m_vsb
        m_vsl = o.m_vsl
    End Sub

    ''' <summary>
    ''' Missing keys give 0 instead of throwing. Before any Calcola every result property reads 0.
    ''' After a failed Calcola, only the keys stored before the failing step keep values.
    ''' </summary>
    Private Function V(ByVal k As String) As Double
        Dim r As Double = 0.0
        m_v.TryGetValue(k, r)
        Return r
    End Function

#Region "Risultati"
    Public ReadOnly Property CalcoloEseguitoCorrettamente() As Boolean
        Get
            Return m_cec
        End Get
    End Property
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
    Public ReadOnly Property TerFiMedio() As Double
        Get
            Return V("fimed")
        End Get
    End Property
    Public ReadOnly Property TerCoeMedio() As Double
        Get
            Return V("coemed")
        End Get
    End Property
    Public ReadOnly Property TerG1Medio() As Double
        Get
            Return V("g1med")
        End Get
    End Property
    Public ReadOnly Property TerModGMedio() As Double
        Get
            Return V("gmed")
        End Get
    End Property
    Public ReadOnly Property TerRQDMedio() As Double
        Get
            Return V("rqdmed")
        End Get
    End Property
    ''' <summary>Sovraccarico laterale efficace sul piano di posa.</summary>
    Public ReadOnly Property PresQ1() As Double
        Get
            Return V("q1")
        End Get
    End Property
    Public ReadOnly Property CoefNc() As Double
        Get
            Return V("Nc")
        End Get
    End Property
    Public ReadOnly Property CoefNq() As Double
        Get
            Return V("Nq")
        End Get
    End Property
    Public ReadOnly Property CoefNg() As Double
        Get
            Return V("Ng")
        End Get
    End Property
    Public ReadOnly Property CoefSc() As Double
        Get
            Return V("sc")
        End Get
    End Property
    Public ReadOnly Property CoefSq() As Double
        Get
            Return V("sq")
        End Get
    End Property
    Public ReadOnly Property CoefSg() As Double
        Get
            Return V("sg")
        End Get
    End Property
    Public ReadOnly Property CoefDc() As Double
        Get
            Return V("dc")
        End Get
    End Property
    Public ReadOnly Property CoefDq() As Double
        Get
            Return V("dq")
        End Get
    End Property
    Public ReadOnly Property CoefDg() As Double
        Get
            Return V("dg")
        End Get
    End Property
    Public ReadOnly Property CoefIbc() As Double
        Get
            Return V("ibc")
        End Get
    End Property
    Public ReadOnly Property CoefIbq() As Double
        Get
            Return V("ibq")
        End Get
    End Property
    Public ReadOnly Property CoefIbg() As Double
        Get
            Return V("ibg")
        End Get
    End Property
    Public ReadOnly Property CoefIlc() As Double
        Get
            Return V("ilc")
        End Get
    End Property
    Public ReadOnly Property CoefIlq() As Double
        Get
            Return V("ilq")
        End Get
    End Property
    Public ReadOnly Property CoefIlg() As Double
        Get
            Return V("ilg")
        End Get
    End Property
    Public ReadOnly Property CoefBc() As Double
        Get
            Return V("bc")
        End Get
    End Property
    Public ReadOnly Property CoefBq() As Double
        Get
            Return V("bq")
        End Get
    End Property
    Public ReadOnly Property CoefBg() As Double
        Get
            Return V("bg")
        End Get
    End Property
    Public ReadOnly Property CoefGc() As Double
        Get
            Return V("gc")
        End Get
    End Property
    Public ReadOnly Property CoefGq() As Double
        Get
            Return V("gq")
        End Get
    End Property
    Public ReadOnly Property CoefGg() As Double
        Get
            Return V("gg")
        End Get
    End Property
    ''' <summary>Fattori sismici (Paolucci e Pecker).</summary>
    Public ReadOnly Property CoefHc() As Double
        Get
            Return V("hc")
        End Get
    End Property
    Public ReadOnly Property CoefHq() As Double
        Get
            Return V("hq")
        End Get
    End Property
    Public ReadOnly Property CoefHg() As Double
        Get
            Return V("hg")
        End Get
    End Property
    ''' <summary>Fattori di punzonamento (Vesic).</summary>
    Public ReadOnly Property CoefPc() As Double
        Get
            Return V("pc")
        End Get
    End Property
    Public ReadOnly Property CoefPq() As Double
        Get
            Return V("pq")
        End Get
    End Property
    Public ReadOnly Property CoefPg() As Double
        Get
            Return V("pg")
        End Get
    End Property
    ''' <summary>Indice di rigidezza Ir (Vesic).</summary>
    Public ReadOnly Property PunzIr() As Double
        Get
            Return V("ir")
        End Get
    End Property
    ''' <summary>Indice di rigidezza critico (Vesic).</summary>
    Public ReadOnly Property PunzIrCrit() As Double
        Get
            Return V("ircrit")
        End Get
    End Property
    ''' <summary>Riduzione della portata in roccia, (RQD/100)²; 1 nei terreni.</summary>
    Public ReadOnly Property RocciaCoefRQD() As Double
        Get
            Return V("crqd")
        End Get
    End Property
    Public ReadOnly Property PresQlimc() As Double
        Get
            Return V("qlimc")
        End Get
    End Property
    Public ReadOnly Property PresQlimq() As Double
        Get
            Return V("qlimq")
        End Get
    End Property
    Public ReadOnly Property PresQlimg() As Double
        Get
            Return V("qlimg")
        End Get
    End Property
    Public ReadOnly Property PresQlim() As Double
        Get
            Return V("qlim")
        End Get
    End Property
    Public ReadOnly Property PresArea() As Double
        Get
            Return V("area")
        End Get
    End Property
    Public ReadOnly Property PresNorLim() As Double
        Get
            Return V("norlim")
        End Get
    End Property
    Public ReadOnly Property PresQapp() As Double
        Get
            Return V("qapp")
        End Get
    End Property
    Public ReadOnly Property PresNorApp() As Double
        Get
            Return V("norapp")
        End Get
    End Property
    ''' <summary>
    ''' Reads False both when the check fails and when Calcola did not finish. Use
    ''' CalcoloEseguitoCorrettamente to tell the two apart.
    ''' </summary>
    Public ReadOnly Property VerOk() As Boolean
        Get
            Return m_ok
        End Get
    End Property
    ''' <summary>
    ''' Ratio qlim/qapp, or 1 when the applied normal stress is not positive.
    ''' </summary>
    Public ReadOnly Property VerFs() As Double
        Get
            Return V("fsq")
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Same calculation, with Err.PattumieraErroriEsteso passed as the error listener.
    ''' </summary>
    Friend Function Calcola(ByVal pp As GeoDatiFondSupPianoPosaRettangolare, ByVal vdb As G2dVettore, ByVal so As IGeoSondaggioVerticale, ByVal dc As GeoDatiFondSupCasoCarico, ByVal opz As GeoFondSup.OpzCalcolo) As Boolean
        Return Calcola(pp, vdb, so, dc, opz, Err.PattumieraErroriEsteso)
    End Function

    ''' <summary>
    ''' Computes the drained bearing capacity in one pass. It averages soil properties over the
    ''' wedge, computes the overburden q1, picks each factor by the method set in opz, sums the
    ''' three terms, applies reductions, and checks the applied stress. It returns False, with a
    ''' message to eer, at the first failing step.
    ''' </summary>
    Friend Function Calcola(ByVal pp As GeoDatiFondSupPianoPosaRettangolare, ByVal vdb As G2dVettore, ByVal so As IGeoSondaggioVerticale, ByVal dc As GeoDatiFondSupCasoCarico, ByVal opz As GeoFondSup.OpzCalcolo, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' Results from an earlier call are cleared first, so nothing stale can be read after a
        ' failure.
        m_cec = False
        m_ok = False
        m_v.Clear()
        ' Inclinazione del piano campagna nella direzione della base (come nel caso non drenato).
        Dim omega As Double = 0
        ' omega is the ground slope measured along the base direction vdb. vb and vc lie in the
        ' inclined ground plane, and their cross product vd is its normal. The angle between va
        ' and its projection onto that plane is the slope seen along vdb. With both inclinations
        ' 0, omega stays 0.
        If Math.Abs(opz.InclinazionePianoCampagnaX) > 0 OrElse Math.Abs(opz.InclinazionePianoCampagnaY) > 0 Then
            Dim va As New G3dVettore(vdb.u, vdb.v, 0)
            Dim vb As New G3dVettore(1, 0, -1 * Math.Tan(opz.InclinazionePianoCampagnaY * Math.PI / 180))
            Dim vc As New G3dVettore(0, -1, -1 * Math.Tan(opz.InclinazionePianoCampagnaX * Math.PI / 180))
            Dim vd As G3dVettore = vb.ProdVett(vc)
            vd.Versore()
            Dim vp As G3dVettore = G3d.ProiettaVettoreSuPiano(va, vd)
            omega = Math.Abs(G3d.AngoloMin(va, vp) * 180 / Math.PI)
        End If
        ' A zero normal vector means the bearing plane has no usable area. Stopping here keeps the
        ' later geometry from dividing by zero.
        If pp.VersoreNormalePianoPosa.Modulo2 <= 0 Then
            eer.Errore("GeoDatiFondSupCapPortDrenata: il piano di posa ha area nulla (RIBALTAMENTO!).", Err.LivelloErrore.Normale)
            Return False
        End If
        ' Cuneo: prima stima con 45°, poi con 45° + φ/2 della prima media.
        Dim fi, coe, g1, gm, rqd As Double
        ' Two passes are needed because the wedge angle depends on φ, which is itself averaged
        ' over the wedge. The first pass uses 45°. The second uses 45° + φ/2 from the first, and
        ' its averages overwrite those of the first. For example, a first-pass φ of 30° gives a
        ' second wedge at 60°.
        If Not MediaCuneo(pp, so, dc, 45.0, fi, coe, g1, gm, rqd, eer) Then Return False
        Dim aw As Double = 45.0 + fi / 2.0
        If Not MediaCuneo(pp, so, dc, aw, fi, coe, g1, gm, rqd, eer) Then Return False
        m_v("fimed") = fi : m_v("coemed") = coe : m_v("g1med") = g1 : m_v("gmed") = gm : m_v("rqdmed") = rqd
        m_v("alpha") = aw
        ' Wedge depth. For B = 2 and aw = 60°, tan 60° ≈ 1.732, so acr ≈ 1.732.
        m_v("acr") = 0.5 * pp.B * Math.Tan(aw * Math.PI / 180)
        Dim pc As G3dPunto = pp.Centro
        m_vsb = pp.VersoreParalleloBase * 0.5 * pp.B
        m_vsl = pp.VersoreParalleloLunghezza * 0.5 * pp.L
        ' The apex lies acr below the centre, against the bearing-plane normal. The other two
        ' points are the centre moved by plus and minus the half-base vector.
        m_ptcr(0) = pc.Traslato(pp.VersoreNormalePianoPosa, -V("acr"))
        m_ptcr(1) = pc.Traslato(m_vsb)
        m_ptcr(2) = pc.Traslato(-1 * m_vsb)
        ' Sovraccarico laterale efficace.
        Dim q1 As Double = 0
        ' q1 stays 0 when the lateral load is ignored. Otherwise it is the vertical stress at
        ' pp.ZMax, with the soil partial factor when the load case uses one. On sloping ground it
        ' is then reduced by cos(omega).
        If Not opz.TrascuraCaricoLaterale Then
            If dc.UsaFsTerreno Then
                q1 = so.TensSigma1v(pp.ZMax, dc.FsTerreno.GammaGt, dc.FsTerreno.GammaGt)
            Else
                q1 = so.TensSigma1v(pp.ZMax)
            End If
            If q1 < 0 Then
                eer.Errore("GeoDatiFondSupCapPortDrenata: sovraccarico laterale efficace negativo.", Err.LivelloErrore.Normale)
                Return False
            End If
            If omega > 0 Then q1 *= Math.Cos(omega * Math.PI / 180)
        End If
        m_v("q1") = q1
        ' Fattori di capacità portante, secondo i metodi scelti nelle opzioni (Nessuno: fattore
        ' nullo per N, unitario per i coefficienti correttivi, come li descrive la relazione).
        Dim mc As Geo.McFondSupCapPorDren = opz.McCapPorDren
        ' The N factors are computed before the correction factors because some of those methods
        ' (shape, depth, inclination) take nq or nc as input. If no method case matches, an N
        ' factor stays 0 and a correction factor stays 1.
        Dim nq As Double = 0, nc As Double = 0, ng As Double = 0
        Select Case mc.McNq
            Case Geo.MCalFondSupFattoreNq.Prandtl : nq = NqPrandtl(fi)
            Case Geo.MCalFondSupFattoreNq.Terzaghi : nq = NqTerzaghi(fi)
            Case Geo.MCalFondSupFattoreNq.Meyerhof : nq = NqMeyerhof(fi)
            Case Geo.MCalFondSupFattoreNq.StaggZienkiewicz : nq = NqStaggZienkiewicz(fi)
        End Select
        Select Case mc.McNc
            Case Geo.MCalFondSupFattoreNc.Reissner : nc = NcReissner(fi)
            Case Geo.MCalFondSupFattoreNc.Terzaghi : nc = NcTerzaghi(fi)
            Case Geo.MCalFondSupFattoreNc.Meyerhof : nc = NcMeyerhof(fi)
            Case Geo.MCalFondSupFattoreNc.StaggZienkiewicz : nc = NcStaggZienkiewicz(fi)
        End Select
        Select Case mc.McNg
            Case Geo.MCalFondSupFattoreNg.Terzaghi : ng = NgTerzaghi(fi)
            Case Geo.MCalFondSupFattoreNg.Meyerhof : ng = NgMeyerhof(fi)
            Case Geo.MCalFondSupFattoreNg.Vesic : ng = NgVesic(fi)
            Case Geo.MCalFondSupFattoreNg.BrinchHansen : ng = NgBrinchHansen(fi)
            Case Geo.MCalFondSupFattoreNg.StaggZienkiewicz : ng = NgStaggZienkiewicz(fi)
        End Select
        m_v("Nq") = nq : m_v("Nc") = nc : m_v("Ng") = ng
        Dim sq As Double = 1, sc As Double = 1, sg As Double = 1
        Select Case mc.McForma
            Case Geo.MCalFondSupFattoriForma.Terzaghi : STerzaghi(pp.B, pp.L, sq, sc, sg)
            Case Geo.MCalFondSupFattoriForma.Meyerhof : SMeyerhof(fi, pp.B, pp.L, sq, sc, sg)
            Case Geo.MCalFondSupFattoriForma.DeBeer : SDeBeer(fi, pp.B, pp.L, nq, nc, sq, sc, sg)
        End Select
        m_v("sq") = sq : m_v("sc") = sc : m_v("sg") = sg
        Dim dq As Double = 1, dcc As Double = 1, dg As Double = 1
        ' Depth factors are applied only to a bearing plane with positive embedment D.
        If pp.D > 0 Then
            Select Case mc.McApprofondimento
                Case Geo.MCalFondSupFattoriProfondita.Meyerhof : DMeyerhof(fi, pp.B, pp.D, dq, dcc, dg)
                Case Geo.MCalFondSupFattoriProfondita.BrinchHansen : DBrinchHansen(fi, pp.B, pp.D, nc, dq, dcc, dg)
            End Select
        End If
        m_v("dq") = dq : m_v("dc") = dcc : m_v("dg") = dg
        ' The normal load is taken as -pp.V, so compression is positive. Inclination factors are
        ' applied only when this is greater than 0.
        Dim nor As Double = -pp.V
        Dim ibq As Double = 1, ibc As Double = 1, ibg As Double = 1
        Dim ilq As Double = 1, ilc As Double = 1, ilg As Double = 1
        If nor > 0 Then
            Select Case mc.McInclinazioneCarico
                Case Geo.MCalFondSupFattoriIncliCar.Meyerhof
                    ' The two horizontal components are handled separately: Hb sets the ib factors
                    ' and Hl sets the il factors. Each set multiplies into the same terms, and a
                    ' zero component leaves its set at 1.
                    If pp.Hb <> 0 Then IMeyerhof(fi, nor, Math.Abs(pp.Hb), ibq, ibc, ibg)
                    If pp.Hl <> 0 Then IMeyerhof(fi, nor, Math.Abs(pp.Hl), ilq, ilc, ilg)
                Case Geo.MCalFondSupFattoriIncliCar.Vesic
                    If pp.Hb <> 0 Then IbVesic(fi, coe, pp.B, pp.L, nor, Math.Abs(pp.Hb), nc, ibq, ibc, ibg)
                    If pp.Hl <> 0 Then IlVesic(fi, coe, pp.B, pp.L, nor, Math.Abs(pp.Hl), nc, ilq, ilc, ilg)
            End Select
        End If
        m_v("ibq") = ibq : m_v("ibc") = ibc : m_v("ibg") = ibg
        m_v("ilq") = ilq : m_v("ilc") = ilc : m_v("ilg") = ilg
        Dim bq As Double = 1, bc As Double = 1, bg As Double = 1
        ' Base inclination factors apply only when pp.Ib is positive.
        If pp.Ib > 0 Then
            Select Case mc.McInclinazioneFondazione
                Case Geo.MCalFondSupFattoriIncliFon.BrinchHansen : BBrinchHansen(fi, pp.Ib, bq, bc, bg)
                Case Geo.MCalFondSupFattoriIncliFon.Vesic : BVesic(fi, pp.Ib, nc, bq, bc, bg)
            End Select
        End If
        m_v("bq") = bq : m_v("bc") = bc : m_v("bg") = bg
        Dim gq As Double = 1, gc As Double = 1, gg As Double = 1
        ' Ground inclination factors use the omega found above. Flat ground keeps them at 1.
        If omega > 0 Then
            Select Case mc.McInclinazioneTerreno
                Case Geo.MCalFondSupFattoriIncliTer.BrinchHansen : GBrinchHansen(fi, omega, gq, gc, gg)
                Case Geo.MCalFondSupFattoriIncliTer.Vesic : GVesic(fi, omega, nc, gq, gc, gg)
            End Select
        End If
        m_v("gq") = gq : m_v("gc") = gc : m_v("gg") = gg
        Dim hq As Double = 1, hc As Double = 1, hg As Double = 1
        ' The seismic coefficient is the larger of the two horizontal components in absolute
        ' value. With SismaSoloNgamma set, hq and hc are reset to 1, so only the γ term is
        ' reduced.
        If dc.Sisma Then
            Dim kh As Double = Math.Max(Math.Abs(dc.SismaKhX), Math.Abs(dc.SismaKhY))
            If kh > 0 Then
                Select Case mc.McSisma
                    Case Geo.MCalFondSupFattoriSisma.PaolucciPecker : ZPaolucciPecker(fi, kh, hq, hc, hg)
                    Case Geo.MCalFondSupFattoriSisma.MaugeriNovita : HfMaugeriNovita(fi, kh, hq, hc, hg)
                End Select
            End If
            If opz.SismaSoloNgamma Then
                hq = 1 : hc = 1
            End If
        End If
        m_v("hq") = hq : m_v("hc") = hc : m_v("hg") = hg
        ' Punzonamento: solo se la rigidezza del terreno è inferiore a quella critica.
        Dim pq As Double = 1, pcc As Double = 1, pg As Double = 1
        ' The vertical stress for the rigidity index is taken half the base width below pp.ZMax.
        Dim s1v As Double = so.TensSigma1v(pp.ZMax - 0.5 * pp.B)
        ' Ir needs a positive average shear modulus. Without one, no Ir values are stored and the
        ' punching factors stay 1. The factors change only when Ir is below the critical value.
        If gm > 0 Then
            m_v("ir") = IrVesic(coe, fi, gm, s1v)
            m_v("ircrit") = IrCritVesic(fi, pp.B, pp.L)
            If V("ir") < V("ircrit") Then PsiVesic(coe, fi, gm, pp.B, pp.L, s1v, nq, pq, pcc, pg)
        End If
        m_v("pq") = pq : m_v("pc") = pcc : m_v("pg") = pg
        ' Portata limite.
        Dim qlimc As Double = coe * nc * sc * dcc * ibc * ilc * bc * gc * hc * pcc
        Dim qlimq As Double = q1 * nq * sq * dq * ibq * ilq * bq * gq * hq * pq
        Dim qlimg As Double = 0.5 * g1 * pp.B * ng * sg * dg * ibg * ilg * bg * gg * hg * pg
        Dim qlim As Double = qlimc + qlimq + qlimg
        Dim crqd As Double = 1
        Dim ter As GeoTerreno = Nothing
        ' The stratum just below the bearing level decides whether the rock reduction applies. For
        ' example, an average RQD of 60 gives crqd = 0.36.
        Dim ist As Integer = Geo.IndiceStratoQuota(so, pp.ZMax - 0.001)
        If ist >= 0 Then ter = so.StratoInd(ist)
        If ter IsNot Nothing AndAlso ter.Tipo = Geo.TipoTerreno.Roccia Then crqd = (rqd / 100.0) ^ 2
        qlim *= crqd
        m_v("crqd") = crqd
        ' The partial factor divides only the part of qlim above q1. For example, qlim 500, q1 50
        ' and GammaRv 2.3 give 50 + 450/2.3 ≈ 245.65. When qlim <= q1, it is left unchanged.
        If dc.UsaFsFondSup AndAlso qlim > q1 Then qlim = q1 + (qlim - q1) / dc.FsFondSup.GammaRv
        m_v("qlimc") = qlimc : m_v("qlimq") = qlimq : m_v("qlimg") = qlimg : m_v("qlim") = qlim
        ' Verifica.
        Dim area As Double = pp.B * pp.L
        m_v("area") = area
        m_v("norlim") = qlim * area
        m_v("norapp") = nor
        m_v("qapp") = nor / area
        m_ok = V("qapp") <= qlim
        ' For example, qlim 300 and qapp 100 give fsq 3. A tensile or zero normal load gives 1.
        m_v("fsq") = If(V("qapp") <= 0, 1.0, qlim / V("qapp"))
        m_cec = True
        Return True
    End Function

    ''' <summary>
    ''' Medie pesate sull'area del cuneo (angolo aw in gradi) di φ, c', γ, G e RQD, calcolate per
    ''' fette orizzontali di spessore costante.
    ''' </summary>
    Private Function MediaCuneo(ByVal pp As GeoDatiFondSupPianoPosaRettangolare, ByVal so As IGeoSondaggioVerticale, ByVal dc As GeoDatiFondSupCasoCarico, _
                                ByVal aw As Double, ByRef fi As Double, ByRef coe As Double, ByRef g1 As Double, ByRef gm As Double, ByRef rqd As Double, _
                                ByVal eer As IErrAscoltatoreEsteso) As Boolean
        ' The wedge depth is split into 20 horizontal slices of equal thickness, sampled at
        ' mid-thickness. The slice width is linear in depth, so the summed areas equal the
        ' triangle area 0.5·B·acr.
        Const nf As Integer = 20
        Dim tg As Double = Math.Tan(aw * Math.PI / 180)
        Dim acr As Double = 0.5 * pp.B * tg
        Dim z0 As Double = pp.ZMax
        Dim w As Double = acr / nf
        Dim atot As Double = 0
        fi = 0 : coe = 0 : g1 = 0 : gm = 0 : rqd = 0
        For i As Integer = 0 To nf - 1
            Dim h As Double = (i + 0.5) * w
            ' Every slice must fall inside a stratum of the borehole log. Otherwise the whole
            ' average fails.
            Dim ist As Integer = Geo.IndiceStratoQuota(so, z0 - h)
            If ist < 0 Then
                eer.Errore("GeoDatiFondSupCapPortDrenata: terreno assente nel cuneo di rottura.", Err.LivelloErrore.Normale)
                Return False
            End If
            Dim t As GeoTerreno = so.StratoInd(ist)
            ' The wedge narrows linearly from B at the bearing plane to 0 at depth acr. With B =
            ' 2, tg ≈ 1.732 and w ≈ 0.0866, the first slice at h ≈ 0.0433 is about 1.95 wide, so a
            ' ≈ 0.169.
            Dim a As Double = (pp.B - 2 * h / tg) * w
            Dim fii As Double = t.FiMedio, coei As Double = t.CoeMedio, gti As Double = t.Gt
            ' Sotto falda il peso di volume è alleggerito (γt - γw), come nel sovraccarico efficace.
            Dim fl As GeoFluido = Geo.FaldaQuota(so, z0 - h)
            If fl IsNot Nothing Then gti -= fl.Gw
            ' Partial factors are applied slice by slice, before weighting. The shear modulus and
            ' RQD are averaged without factors.
            If dc.UsaFsTerreno Then
                fii = dc.FsTerreno.FiCorretto(fii)
                coei = dc.FsTerreno.CoeCorretto(coei)
                gti = dc.FsTerreno.GtCorretto(gti)
            End If
            fi += fii * a : coe += coei * a : g1 += gti * a : gm += t.ModG1 * a : rqd += t.RQD * a
            atot += a
        Next
        ' The total area is zero only for a zero base width. Without this check the averages would
        ' divide by zero.
        If atot <= 0 Then
            eer.Errore("GeoDatiFondSupCapPortDrenata: cuneo di rottura non calcolabile.", Err.LivelloErrore.Normale)
            Return False
        End If
        fi /= atot : coe /= atot : g1 /= atot : gm /= atot : rqd /= atot
        Return True
    End Function

    Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
        Return Clone()
    End Function
    ''' <summary>
    ''' Clone goes through the copy constructor, so the result dictionary and point array are not
    ''' shared.
    ''' </summary>
    Public Function Clone() As GeoDatiFondSupCapPortDrenata
        Return New GeoDatiFondSupCapPortDrenata(Me)
    End Function

    ''' <summary>
    ''' Two results are equal when both flags match and every key in m_chiavi reads the same through
    ''' V. An absent key therefore matches a stored 0.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim o As GeoDatiFondSupCapPortDrenata = TryCast(obj, GeoDatiFondSupCapPortDrenata)
        If o Is Nothing Then Return False
        If m_cec <> o.m_cec OrElse m_ok <> o.m_ok Then Return False
        For Each k As String In m_chiavi
            If V(k) <> o.V(k) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Uses only qlim, which Equals also compares, so equal objects give equal hash codes.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return V("qlim").GetHashCode()
    End Function

    ''' <summary>
    ''' versione is written first because ConvertiDaXml accepts it only as the first attribute.
    ''' Every key in m_chiavi is written, with absent ones as 0. The child order (three points, then
    ''' half-base, then half-length) is the order ConvertiDaXml assigns them.
    ''' </summary>
    Public Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
        wrt.WriteStartElement("GeoDatiFondSupCapPortDrenata", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteAttributeString("cec", ns_uri, XmlConvert.ToString(m_cec))
        wrt.WriteAttributeString("ok", ns_uri, XmlConvert.ToString(m_ok))
        For Each k As String In m_chiavi
            wrt.WriteAttributeString(k, ns_uri, XmlConvert.ToString(V(k)))
        Next
        For Each p As G3dPunto In m_ptcr
            p.ConvertiInXml(wrt, ns_uri)
        Next
        m_vsb.ConvertiInXml(wrt, ns_uri)
        m_vsl.ConvertiInXml(wrt, ns_uri)
        wrt.WriteEndElement()
    End Sub

    Public Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
        ' The reader must be on this element's start tag, with versione as its first attribute and
        ' value 1.0.
        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoDatiFondSupCapPortDrenata" Then Throw New ErrXmlConvNomeElementoException("GeoDatiFondSupCapPortDrenata", rdr.LocalName)
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("GeoDatiFondSupCapPortDrenata", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoDatiFondSupCapPortDrenata", rdr.Value)
        ' Every other attribute apart from cec and ok becomes a key in m_v, including names that
        ' are not in m_chiavi.
        m_v.Clear()
        While rdr.MoveToNextAttribute
            Select Case rdr.LocalName
                Case "cec" : m_cec = XmlConvert.ToBoolean(rdr.Value)
                Case "ok" : m_ok = XmlConvert.ToBoolean(rdr.Value)
                Case Else : m_v(rdr.LocalName) = XmlConvert.ToDouble(rdr.Value)
            End Select
        End While
        ' Returns from the attributes to the element so that its depth and emptiness can be read.
        rdr.MoveToElement()
        Dim depth As Integer = rdr.Depth
        ' An empty element has no children, so the points and vectors keep their earlier values.
        If rdr.IsEmptyElement Then
            rdr.Read()
            Return
        End If
        rdr.Read()
        Dim n As Integer = 0
        While rdr.Depth > depth
            If rdr.NodeType = XmlNodeType.Element Then
                ' Children are assigned by position. The first three go to the wedge points, the
                ' fourth to the half-base vector, and any later ones to the half-length vector.
                If n < 3 Then
                    m_ptcr(n).ConvertiDaXml(rdr, ns_uri)
                ElseIf n = 3 Then
                    m_vsb.ConvertiDaXml(rdr, ns_uri)
                Else
                    m_vsl.ConvertiDaXml(rdr, ns_uri)
                End If
                n += 1
                ' The loop does not Read here, so each child's ConvertiDaXml has to leave the
                ' reader past that child.
                Continue While
            End If
            rdr.Read()
        End While
        ' Moves past this element's end tag, leaving the reader on the next node.
        rdr.Read()
    End Sub

End Class
