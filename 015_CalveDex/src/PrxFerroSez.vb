' Represents one reinforcing bar, identified by m_pfer, as a circle in the beam cross-section
' taken at abscissa m_x of a DBTravPrec database. Every geometric query first asks the database
' whether the bar is present at m_x. When it is not, the element draws nothing, has no limits and
' offers no control point. Its single control point is the cached centre m_ctmp: a drag updates
' only that cache, and a definitive set writes rounded coordinates back to the bar's end points in
' the database. Rotation, translation, transforms and intersections are all disabled.
Option Strict On
Option Explicit On

Imports MideVan
Imports MideVan.Cad

Friend Class PrxFerroSez
    Inherits CadElemento

    ''' <summary>
    ''' Stroke style shared by every instance; CadImpostaStili rewrites all the fields it uses
    ''' before each draw, so no instance depends on what another one left behind.
    ''' </summary>
    Private Shared m_sttrco As CadStileTratto
    ''' <summary>
    ''' Fill style shared by every instance, reset on each draw according to the bar's state.
    ''' </summary>
    Private Shared m_streca As CadStileRetino

    ''' <summary>
    ''' Database that owns the bar; it is read on every query and written only by definitive
    ''' control-point moves.
    ''' </summary>
    Private m_db As DBTravPrec
    Private m_pfer As Int32
    ''' <summary>
    ''' Abscissa of the section along the beam; CadPcImposta compares it for exact equality with the
    ''' bar's end abscissas.
    ''' </summary>
    Private m_x As Double
    ''' <summary>
    ''' Centre at m_x, cached at construction. Drawing, limits and the control point all use this
    ''' cache, so a drag shows before it is committed.
    ''' </summary>
    Private m_ctmp As G2dPunto

    Shared Sub New()
        m_sttrco = New CadStileTratto
        m_streca = New CadStileRetino
    End Sub

    Friend Sub New(ByVal db As DBTravPrec, ByVal pfer As Int32, ByVal x As Double)
        m_db = db
        m_pfer = pfer
        m_x = x
        ' The centre is read only once here, so later database edits are not seen by this instance
        ' until it is rebuilt or cloned.
        m_ctmp = db.fr3_centro_(m_pfer, m_x)
    End Sub

    Friend ReadOnly Property DataBase As DBTravPrec
        Get
            Return m_db
        End Get
    End Property

    Friend ReadOnly Property Puntatore As Int32
        Get
            Return m_pfer
        End Get
    End Property

    ''' <summary>
    ''' Sets both shared styles: a thin black outline with solid black fill, and a fill that depends
    ''' on the bar. A bar whose fr2_attivo is 1 gets solid global colour 10, or a red cross pattern
    ''' when er is True; any other value gives a light-grey cross pattern.
    ''' </summary>
    Private Sub CadImpostaStili(ByVal er As Boolean)
        m_sttrco.DimensioniStile = DimensioniStile.DimensioniReali
        m_sttrco.Tratto.Spessore = 0.01F
        m_sttrco.UsaRiempimento = True
        m_sttrco.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        m_sttrco.Riempimento.Colore = Color.Black

        m_streca.DimensioniStile = DimensioniStile.DimensioniReali
        m_streca.UsaRiempimento = True
        If m_db.fr2_attivo(m_pfer) = 1 Then
            If er Then
                m_streca.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
                m_streca.Riempimento.MotivoColore = Color.Red
                m_streca.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.Croce
            Else
                m_streca.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
                m_streca.Riempimento.Colore = g_dp.ParGlo(0).ParColor(10)
            End If
        Else
            m_streca.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
            m_streca.Riempimento.MotivoColore = Color.LightGray
            m_streca.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.Croce
        End If
    End Sub

    ''' <summary>
    ''' Maps the cached centre through tr_rf and returns its straight-line distance to p0. The
    ''' diameter is not subtracted, so a point on the circle edge returns the radius, not zero.
    ''' Example: a centre mapped to (3,4) and p0 at the origin give 5.
    ''' </summary>
    Private Function CadDistanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore,
                                 ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double
        Dim c As G2dPunto
        c = m_ctmp
        c = tr_rf.Trasforma(c)
        CadDistanza = Math.Sqrt(G2d.DistanzaPuntoPunto2(c, p0))
    End Function

    Private Function CadInfoStringa() As String
        Return String.Format("|pfer={0}|", m_pfer)
    End Function

    Private Sub CadDisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf,
                                   ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili,
                                   ByVal opzd As OpzDisegno)
        Dim ce As G2dCerchio

        ' Absent bars draw nothing, and the styles are set only when drawing actually happens.
        If Not m_db.fr3_ferro_presente_(m_pfer, m_x) Then Exit Sub
        CadImpostaStili(False)

        ' Uses the cached centre, so an uncommitted drag is shown, with the size taken from
        ' fr2_Dfer.
        ce = New G2dCerchio(m_ctmp, m_db.fr2_Dfer(m_pfer))
        DisegnaCerchio(dis, ce, tr_rf, tr_fd, Color.Black, m_sttrco, m_streca, opzd)
    End Sub

    ''' <summary>
    ''' fog is ignored; limits exist exactly when the bar is present at m_x.
    ''' </summary>
    Private Function CadHaLimiti(ByVal fog As Boolean) As Boolean
        If m_db.fr3_ferro_presente_(m_pfer, m_x) Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Untransformed square of side fr2_Dfer centred on the cached centre, or G2dRett.Nullo for an
    ''' absent bar. Example: centre (10,20) and Dfer 2 give (9,19)-(11,21).
    ''' </summary>
    Private Function CadLimiti() As G2dRett
        Dim mc As Double

        If Not m_db.fr3_ferro_presente_(m_pfer, m_x) Then Return G2dRett.Nullo

        mc = 0.5 * m_db.fr2_Dfer(m_pfer)
        Return New G2dRett(m_ctmp.x - mc, m_ctmp.y - mc, m_ctmp.x + mc, m_ctmp.y + mc)
    End Function

    ''' <summary>
    ''' Same square mapped through tr_rf; dis and ist are not used.
    ''' </summary>
    Private Function CadLimiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf,
                               ByVal ist As CadInsStili) As G2dRett
        Dim lim As G2dRett
        lim = CadLimiti()
        lim.Trasforma(tr_rf)
        Return lim
    End Function

    ''' <summary>
    ''' One control point, the centre, when the bar is present, and none otherwise.
    ''' </summary>
    Public Function CadPcNum() As Int32
        If Not m_db.fr3_ferro_presente_(m_pfer, m_x) Then Return 0
        Return 1
    End Function

    ''' <summary>
    ''' i is not checked; every index returns the cached centre.
    ''' </summary>
    Private ReadOnly Property CadPcVal(ByVal i As Int32) As G2dPunto
        Get
            Return m_ctmp
        End Get
    End Property

    ''' <summary>
    ''' The cache is updated first so that drawing follows the pointer. The database changes only
    ''' when pdef is True, with coordinates rounded to two decimals. Returns False only for an
    ''' absent bar.
    ''' </summary>
    Private Function CadPcImposta(ByVal i As Int32, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
        Dim centroPrec As G2dPunto
        If Not m_db.fr3_ferro_presente_(m_pfer, m_x) Then Return False

        m_ctmp = pc

        ' pc.x goes to the Z coordinate and pc.y to the Y coordinate. When the section lies
        ' exactly at an end abscissa, only that end moves, which tilts the bar.
        If pdef Then
            If m_x = m_db.fr2_Xfe1(m_pfer) Then
                m_db.fr2_Zfe1(m_pfer) = Math.Round(pc.x, 2)
                m_db.fr2_Yfe1(m_pfer) = Math.Round(pc.y, 2)
            ElseIf m_x = m_db.fr2_Xfe2(m_pfer) Then
                m_db.fr2_Zfe2(m_pfer) = Math.Round(pc.x, 2)
                m_db.fr2_Yfe2(m_pfer) = Math.Round(pc.y, 2)
            Else
                ' Between the ends, both ends shift by the same rounded delta from the stored
                ' centre at m_x, which moves the bar rigidly. Example: a stored centre of (10,20)
                ' and pc of (12.3,20) add 2.3 to Zfe1 and Zfe2 and 0 to both Y values. The cache
                ' keeps the unrounded pc, so it can differ slightly from the stored geometry.
                centroPrec = m_db.fr3_centro_(m_pfer, m_x)
                m_db.fr2_Zfe1(m_pfer) += Math.Round(m_ctmp.x - centroPrec.x, 2)
                m_db.fr2_Yfe1(m_pfer) += Math.Round(m_ctmp.y - centroPrec.y, 2)
                m_db.fr2_Zfe2(m_pfer) += Math.Round(m_ctmp.x - centroPrec.x, 2)
                m_db.fr2_Yfe2(m_pfer) += Math.Round(m_ctmp.y - centroPrec.y, 2)
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Colour is fixed to black and the setter discards any value; the visible fills come from
    ''' CadImpostaStili.
    ''' </summary>
    Public Overrides Property Colore() As Color
        Get
            Return Color.Black
        End Get
        Set(ByVal value As Color)
        End Set
    End Property

    Public Overrides Property Allineamento() As MideVan.G2d.Allineamento
        Get
            Return G2d.Allineamento.Centrato
        End Get
        Set(ByVal value As MideVan.G2d.Allineamento)
        End Set
    End Property

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return String.Format("Ferro {0}", m_pfer)
        End Get
    End Property

    Public Overrides ReadOnly Property InfoStringa() As String
        Get
            Return CadInfoStringa()
        End Get
    End Property

    Public Overrides Function InfoStringaPunto(ByRef pf As G2dPunto, ByVal dis As WGdiDisegnatore,
                                               ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As String
        Return CadInfoStringa()
    End Function

    Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
        Get
            Return CadHaLimiti(fog)
        End Get
    End Property

    ''' <summary>
    ''' Style queries and assignments do nothing, because the element draws with its own shared
    ''' styles rather than indexed ones.
    ''' </summary>
    Public Overrides Function StileUsa(ByVal ts As CadStile.TipologiaStile, ByVal ind As Int32) As Boolean
        Return False
    End Function

    Public Overrides Sub StileSostituisci(ByVal ts As CadStile.TipologiaStile, ByVal ind As Int32, ByVal ind_nuovo As Int32)
    End Sub

    Public Overrides Sub StileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal ind As Int32)
    End Sub

    ''' <summary>
    ''' Rotation and translation handles are disabled: the points are zero, the handles are inactive
    ''' and every set request is refused, so the bar moves only through its control point.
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

    Public Overrides ReadOnly Property PcNum() As Int32
        Get
            Return CadPcNum()
        End Get
    End Property

    Public Overrides ReadOnly Property PcVal(ByVal i As Int32) As G2dPunto
        Get
            Return Me.CadPcVal(i)
        End Get
    End Property

    Public Overrides Function PcImposta(ByVal i As Int32, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
        Return CadPcImposta(i, pc, pdef)
    End Function

    Public Overrides Function Limiti() As G2dRett
        Return CadLimiti()
    End Function

    Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf,
                                     ByVal ist As CadInsStili) As G2dRett
        Return CadLimiti(dis, tr_rf, ist)
    End Function

    ''' <summary>
    ''' Every intersection overload reports none, so this element never supplies intersection
    ''' points.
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

    Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore,
                                       ByVal tr As G2dTrasf, ByVal ist As CadInsStili) As Double
        Return CadDistanza(p0, dis, tr, ist)
    End Function

    Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Transforms are ignored; the geometry lives in the database and changes only through
    ''' CadPcImposta.
    ''' </summary>
    Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)
    End Sub

    Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf,
                                            ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili,
                                            ByVal opzd As OpzDisegno)
        CadDisegnaElemento(dis, tr_rf, tr_fd, ist, opzd)
    End Sub

    Public Overrides Function Clone() As CadElemento
        ' Rebuilds the copy from the database, so its centre is the stored one; a drag held in
        ' m_ctmp but not yet committed is not copied.
        Return New PrxFerroSez(m_db, m_pfer, m_x)
    End Function

End Class
