' Base for CAD elements that draw a beam cross-section stored in DBTravPrec at index m_psez;
' subclasses supply the drawing itself. It reads and writes contour vertices in the database and
' recomputes the section's derived data after each write. It also offers style setup helpers whose
' text sizes scale with the section's bounding box. Two paired helpers draw and measure the
' cast-in-place contour and the properties text box; each pair repeats the same geometry so that
' the reported limits match what is drawn. Position, rotation, transforms, intersections and style
' indexing are disabled.
Option Strict On
Option Explicit On

Imports MideVan
Imports MideVan.Cad

Friend MustInherit Class PrxSezione
    Inherits CadElemento

    Protected m_db As DBTravPrec
    ''' <summary>
    ''' Index of the section in the database: the data box shows it 1-based and Nome shows it
    ''' 0-based.
    ''' </summary>
    Protected m_psez As Int32
    ''' <summary>
    ''' Display flags set at construction; m_dgc also decides whether the data box includes the
    ''' composite properties and how tall the box is.
    ''' </summary>
    Protected m_dquo As Boolean, m_ddat As Boolean
    Protected m_dgc As Boolean

    Friend Sub New(ByVal db As DBTravPrec, ByVal psez As Int32, ByVal dquo As Boolean, ByVal ddat As Boolean, ByVal dgc As Boolean)
        m_db = db
        m_psez = psez
        m_dquo = dquo
        m_ddat = ddat
        m_dgc = dgc
    End Sub

    Friend ReadOnly Property DataBase As DBTravPrec
        Get
            Return m_db
        End Get
    End Property

    Friend ReadOnly Property Puntatore As Int32
        Get
            Return m_psez
        End Get
    End Property

    Friend ReadOnly Property DisegnaQuote As Boolean
        Get
            Return m_dquo
        End Get
    End Property

    Friend ReadOnly Property DisegnaGetto As Boolean
        Get
            Return m_dgc
        End Get
    End Property

    ''' <summary>
    ''' Vertex pver of contour pcon as (z, y), with z on the drawing X axis. Each set calls
    ''' se3_reimposta_ca_in_opera and recomputes the section limits, so moving several vertices this
    ''' way repeats that work for every vertex.
    ''' </summary>
    Friend Property Vertice(ByVal pcon As Int32, ByVal pver As Int32) As G2dPunto
        Get
            Return New G2dPunto(m_db.se2_zver(m_psez, pcon, pver), m_db.se2_yver(m_psez, pcon, pver))
        End Get
        Set(ByVal value As G2dPunto)
            m_db.se2_zver(m_psez, pcon, pver) = value.x
            m_db.se2_yver(m_psez, pcon, pver) = value.y
            g_db.se3_reimposta_ca_in_opera(m_psez, False)
            m_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
        End Set
    End Property

    ''' <summary>
    ''' Writes v(0) to v(n-1) into contour pcon and then recomputes once. The stored vertex count
    ''' se2_nver is not changed here. An empty array writes nothing but still triggers the
    ''' recomputation.
    ''' </summary>
    Friend Sub ImpostaVertici(ByVal pcon As Int32, ByVal v() As G2dPunto)
        For i As Int32 = 0 To v.Length - 1
            m_db.se2_zver(m_psez, pcon, i) = v(i).x
            m_db.se2_yver(m_psez, pcon, i) = v(i).y
        Next
        g_db.se3_reimposta_ca_in_opera(m_psez, False)
        m_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
    End Sub

    ''' <summary>
    ''' Bounding box from the stored global minima and maxima, as last computed by
    ''' se3_sezione_limiti.
    ''' </summary>
    Friend Function Ingombro() As G2dRett
        Return New G2dRett(m_db.se2_zmiG(m_psez), m_db.se2_ymiG(m_psez), m_db.se2_zmaG(m_psez), m_db.se2_ymaG(m_psez))
    End Function

    ''' <summary>
    ''' Dimension text height is the global factor ParDouble(0) times the mean of the box base and
    ''' height, never below 1. Example: base 40 and height 60 give a mean of 50; with a factor of
    ''' 0.04 the text is 2 units, the arrows 0.4 and the extension lines at most 2.
    ''' </summary>
    Protected Sub CadImpostaStileQuota(ByVal stqu As CadStileQuota)
        Dim b As Double, h As Double, sc As Double, s As Single
        b = Ingombro.Base
        h = Ingombro.Altezza
        sc = 0.5 * (b + h)
        s = Math.Max(CSng(g_dp.ParGlo(0).ParDouble(0) * sc), 1)
        stqu.DimensioniStile = DimensioniStile.DimensioniReali
        stqu.DisegnaSoloTesto = True
        stqu.Testo.Altezza = s
        stqu.AdattaTesto = g_dp.ParGlo(0).ParBoolean(0)
        stqu.DimensioniPuntaFreccia = stqu.Testo.Altezza * 0.2F
        stqu.StilePuntaFreccia = TipoPuntaFreccia.FrecciaPiena
        stqu.LunghezzaMaxEstensione = stqu.Testo.Altezza
    End Sub

    Protected Sub CadImpostaStileTratto(ByVal sttr As CadStileTratto)
        sttr.DimensioniStile = DimensioniStile.DimensioniReali
    End Sub

    ''' <summary>
    ''' Solid fill with global colour 0 for the section area.
    ''' </summary>
    Protected Sub CadImpostaStileRetinoSezione(ByVal stre As CadStileRetino)
        stre.DimensioniStile = DimensioniStile.DimensioniReali
        stre.UsaRiempimento = True
        stre.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        stre.Riempimento.Colore = g_dp.ParGlo(0).ParColor(0)
    End Sub

    ''' <summary>
    ''' Solid fill with global colour 7 for the cast-in-place contour.
    ''' </summary>
    Protected Sub CadImpostaStileRetinoGetto(ByVal stre As CadStileRetino)
        stre.DimensioniStile = DimensioniStile.DimensioniReali
        stre.UsaRiempimento = True
        stre.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        stre.Riempimento.Colore = g_dp.ParGlo(0).ParColor(7)
    End Sub

    ''' <summary>
    ''' Data text height uses ParDouble(37) with the same mean-size rule and minimum of 1 as the
    ''' dimensions. When ParBoolean(1) is set, the text gets a background in global colour 32 and a
    ''' black border.
    ''' </summary>
    Protected Sub CadImpostaStileTestoDati(ByVal stte As CadStileTesto)
        Dim b As Double, h As Double, sc As Double, s As Single
        b = Ingombro.Base
        h = Ingombro.Altezza
        sc = 0.5 * (b + h)
        s = Math.Max(CSng(g_dp.ParGlo(0).ParDouble(37) * sc), 1)
        stte.Testo.Altezza = s
        stte.Testo.NomeFont = "Arial"
        stte.DimensioniStile = DimensioniStile.DimensioniReali
        If g_dp.ParGlo(0).ParBoolean(1) Then
            stte.UsaSfondo = True
            stte.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
            stte.RiempimentoSfondo.Colore = g_dp.ParGlo(0).ParColor(32)
            stte.UsaBordo = True
            stte.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
            stte.RiempimentoBordo.Colore = Color.Black
        End If
    End Sub

    ''' <summary>
    ''' Solid white fill; unlike the other helpers, this one leaves DimensioniStile untouched.
    ''' </summary>
    Protected Sub CadImpostaStileRetinoForo(ByVal stre As CadStileRetino)
        stre.UsaRiempimento = True
        stre.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        stre.Riempimento.Colore = Color.White
    End Sub

    ''' <summary>
    ''' Index of the cast-in-place contour, negative when there is none; callers return early on
    ''' negative values.
    ''' </summary>
    Private Function CercaContornoGetto() As Int32
        CercaContornoGetto = m_db.se3_cerca_ca_in_opera_(m_psez)
    End Function

    ''' <summary>
    ''' Copies every vertex of that contour into a polygon and draws it with a black outline and a
    ''' colour-7 fill, using fresh styles built on each call. Does nothing when no contour is found.
    ''' </summary>
    Protected Sub EseguiDisegnoGetto(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf,
                                     ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili,
                                     ByVal opzd As OpzDisegno)
        Dim ipcac As Int32, sttr As CadStileTratto
        Dim p As G2dPoligono, stro As CadStileRetino

        ipcac = CercaContornoGetto()
        If ipcac < 0 Then Exit Sub
        sttr = New CadStileTratto
        CadImpostaStileTratto(sttr)
        stro = New CadStileRetino
        CadImpostaStileRetinoGetto(stro)

        p = New G2dPoligono(m_db.se2_nver(m_psez, ipcac))
        For i As Int32 = 0 To p.NumVertici - 1
            p.Vertice(i) = Vertice(ipcac, i)
        Next
        DisegnaPoligono(dis, p, tr_rf, tr_fd, Color.Black, sttr, stro, opzd)
    End Sub

    ''' <summary>
    ''' Widens lim in place with each contour vertex mapped through tr_rf. When no contour exists,
    ''' lim is left unchanged, so callers can apply this after their own limits.
    ''' </summary>
    Protected Sub LimitiGetto(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf,
                              ByVal ist As CadInsStili, ByRef lim As G2dRett)
        Dim ipcac As Int32

        ipcac = CercaContornoGetto()
        If ipcac < 0 Then Exit Sub

        For i As Int32 = 0 To m_db.se2_nver(m_psez, ipcac) - 1
            lim.Includi(tr_rf.Trasforma(Vertice(ipcac, i)))
        Next
    End Sub

    ''' <summary>
    ''' Draws the properties text box to the right of the section, dz beyond its maximum z. The box
    ''' bottom sits 10% of the section height above the base, the box height is 80% of the section
    ''' height and its width is 75% of that height. LimitiDati repeats this geometry, so the two
    ''' must change together.
    ''' </summary>
    Protected Sub EseguiDisegnoDati(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf,
                                    ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili,
                                    ByVal opzd As OpzDisegno, ByVal dz As Double)
        Dim sttedati As CadStileTesto, lung As Double, alt As Double, mot_cad As MCAdattamento
        Dim yq As Double, s As System.Text.StringBuilder
        Dim z As Double, ybass As Double, mrd As G2d.MarginiRett

        sttedati = New CadStileTesto
        CadImpostaStileTestoDati(sttedati)

        yq = m_db.se2_ymaG(m_psez)
        ybass = m_db.se2_ymiG(m_psez)
        z = m_db.se2_zmaG(m_psez) + dz

        alt = (yq - ybass) * 0.8
        lung = 0.75 * alt

        Dim p As G2dPunto
        p = New G2dPunto(z, ybass + 0.1 * (yq - ybass))
        ' Without composite data the box height is halved and the box is raised by a quarter of
        ' the original height, which keeps it centred. Example: for y from 0 to 100 the box is 60
        ' wide and spans y 10 to 90 with composite data, or 30 to 70 without it. The width stays
        ' 60 because lung is computed before the halving.
        If Not (m_dgc AndAlso m_db.co3_presente_()) Then
            alt *= 0.5
            p.y += 0.5 * alt
        End If

        s = New System.Text.StringBuilder
        ' The section number is shown 1-based. Values use the current culture, with one decimal
        ' for areas and centroids and none for inertias.
        s.AppendFormat("Sezione n. {0}:", m_psez + 1)
        s.Append(Environment.NewLine)
        s.AppendFormat("Area [cm2]: {0:N1}", m_db.se2_AclG(m_psez))
        s.Append(Environment.NewLine)
        s.AppendFormat("Jz,g [cm4]: {0:N0}", m_db.se2_jzgclG(m_psez))
        s.Append(Environment.NewLine)
        s.AppendFormat("Jy,g [cm4]: {0:N0}", m_db.se2_jygclG(m_psez))
        s.Append(Environment.NewLine)
        s.AppendFormat("Zg [cm]: {0:N1}", m_db.se2_zbaG(m_psez))
        s.Append(Environment.NewLine)
        s.AppendFormat("Yg [cm]: {0:N1}", m_db.se2_ybaG(m_psez))
        ' The second block of A-suffixed values appears under the same condition that keeps the
        ' box at full height.
        If m_dgc AndAlso m_db.co3_presente_() Then
            s.Append(Environment.NewLine)
            s.Append(Environment.NewLine)
            s.Append("Con getto integrativo:")
            s.Append(Environment.NewLine)
            s.AppendFormat("Area [cm2]: {0:N1}", m_db.se2_AclA(m_psez))
            s.Append(Environment.NewLine)
            s.AppendFormat("Jz,g [cm4]: {0:N0}", m_db.se2_jzgclA(m_psez))
            s.Append(Environment.NewLine)
            s.AppendFormat("Jy,g [cm4]: {0:N0}", m_db.se2_jygclA(m_psez))
            s.Append(Environment.NewLine)
            s.AppendFormat("Zg [cm]: {0:N1}", m_db.se2_zbaA(m_psez))
            s.Append(Environment.NewLine)
            s.AppendFormat("Yg [cm]: {0:N1}", m_db.se2_ybaA(m_psez))
        End If

        mot_cad = MCAdattamento.Nessuno
        ' The inner margins are 2.5% of the box width on every side; a width of 60 gives 1.5.
        mrd = G2d.MarginiRett.Zero
        mrd.Sinistro = 0.025 * lung
        mrd.Destro = 0.025 * lung
        mrd.Superiore = 0.025 * lung
        mrd.Inferiore = 0.025 * lung
        ' The box spans p to p plus (lung, alt), the same rectangle that LimitiDati reports.
        DisegnaCasellaTesto(dis, p, lung, alt, s.ToString, 0, G2d.Allineamento.SopraSinistra, mot_cad, mrd, tr_rf, tr_fd, Color.Black, sttedati, opzd)
    End Sub

    ''' <summary>
    ''' Adds the two corners of the data box to lim after mapping them through tr_rf; the corners
    ''' are computed exactly as in EseguiDisegnoDati.
    ''' </summary>
    Protected Sub LimitiDati(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf,
                             ByVal ist As CadInsStili, ByRef lim As G2dRett, ByVal dz As Double)
        Dim yq As Double, ybas As Double, z As Double, lung As Double, alt As Double
        Dim pmin As G2dPunto, pmax As G2dPunto

        yq = m_db.se2_ymaG(m_psez)
        ybas = m_db.se2_ymiG(m_psez)
        z = m_db.se2_zmaG(m_psez) + dz

        alt = (yq - ybas) * 0.8
        lung = 0.75 * alt

        pmin = New G2dPunto(z, ybas + 0.1 * (yq - ybas))
        If Not (m_dgc AndAlso m_db.co3_presente_()) Then
            alt *= 0.5
            pmin.y += 0.5 * alt
        End If
        pmax = pmin.Traslato(lung, alt)

        lim.Includi(tr_rf.Trasforma(pmin))
        lim.Includi(tr_rf.Trasforma(pmax))
    End Sub

    ''' <summary>
    ''' Colour and alignment are fixed, and their setters discard any value.
    ''' </summary>
    Public Overrides Property Colore() As System.Drawing.Color
        Get
            Return Color.Black
        End Get
        Set(ByVal value As System.Drawing.Color)
        End Set
    End Property

    Public Overrides Property Allineamento() As MideVan.G2d.Allineamento
        Get
            Return G2d.Allineamento.Centrato
        End Get
        Set(ByVal value As MideVan.G2d.Allineamento)
        End Set
    End Property

    ''' <summary>
    ''' The name uses the 0-based index and the section type stored in the database.
    ''' </summary>
    Public Overrides ReadOnly Property Nome() As String
        Get
            Return String.Format("Sezione {0} - {1}", m_psez, m_db.se2_tipo(m_psez))
        End Get
    End Property

    ''' <summary>
    ''' Always reports limits, whatever fog is.
    ''' </summary>
    Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function StileUsa(ByVal ts As CadStile.TipologiaStile, ByVal ind As Int32) As Boolean
        Return False
    End Function

    Public Overrides Sub StileSostituisci(ByVal ts As CadStile.TipologiaStile, ByVal ind As Int32, ByVal ind_nuovo As Int32)
    End Sub

    Public Overrides Sub StileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal ind As Int32)
    End Sub

    ''' <summary>
    ''' Rotation and translation handles are disabled, and every request to set them is refused.
    ''' </summary>
    Public Overrides ReadOnly Property PtRot() As G2dPunto
        Get
            Return G2dPunto.Zero
        End Get
    End Property

    Public Overrides ReadOnly Property PtRotAttivo() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function PtRotImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean
        Return False
    End Function

    Public Overrides ReadOnly Property PtTra() As G2dPunto
        Get
            Return G2dPunto.Zero
        End Get
    End Property

    Public Overrides ReadOnly Property PtTraAttivo() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Function PtTraImposta(ByVal p As G2dPunto, ByVal pdef As Boolean) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Untransformed bounding box from the stored extremes, the same as Ingombro; the data box and
    ''' the cast-in-place contour are not included here.
    ''' </summary>
    Public Overrides Function Limiti() As G2dRett
        Return New G2dRett(m_db.se2_zmiG(m_psez), m_db.se2_ymiG(m_psez), m_db.se2_zmaG(m_psez), m_db.se2_ymaG(m_psez))
    End Function

    ''' <summary>
    ''' Every intersection overload reports none.
    ''' </summary>
    Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean
        Return False
    End Function

    Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Int32
        Return 0
    End Function

    Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean
        Return False
    End Function

    Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Int32
        Return 0
    End Function

    Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto,
                                        ByVal dis As WGdiDisegnatore, ByVal tr As G2dTrasf,
                                        ByVal ist As CadInsStili) As Boolean
        Return False
    End Function

    Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto,
                                        ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore,
                                        ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As Int32
        Return 0
    End Function

    ''' <summary>
    ''' Returns 0 for every point, whatever its position.
    ''' </summary>
    Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore,
                                       ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As Double
        Return 0
    End Function

    Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Transforms are ignored; the geometry changes only through the database.
    ''' </summary>
    Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
    End Sub

End Class
