''' <summary>
''' Models a Quota element from two base points m_p0 and m_p1, a placement point m_pt, a
''' Cad.TipoQuota kind, a text alignment and a style index into ist.StileQuota. The points are
''' passed through Cad.CalcEleQuotaCalcolaPunti on construction and whenever a control point moves.
''' Every derived point, polyline, text string and text box is then recomputed from the stored
''' fields by Cad helpers on each call, not cached. Hit tests, distance and nearest-point queries
''' combine two shapes: the four corners around the text from QuadriCircTesto, and the QuotaPoli
''' polyline transformed by tr_rf, which is skipped when the style's DisegnaSoloTesto is set. The
''' shown text is either computed from the points (m_ta True) or the fixed string m_ts.
''' </summary>
<Serializable()> Friend NotInheritable Class CadEleQuota
 Inherits CadElementoPred

#Region "Dati privati"

 ''' <summary>
 ''' First base point, taken from pb(0) of the last CalcEleQuotaCalcolaPunti call. It is control
 ''' point 0.
 ''' </summary>
 Private m_p0 As G2dPunto
 ''' <summary>
 ''' Second base point, taken from pb(1). It is control point 3.
 ''' </summary>
 Private m_p1 As G2dPunto
 ''' <summary>
 ''' Placement point, stored as pbt(0) of the last CalcEleQuotaCalcolaPunti call. Control points 1
 ''' and 2 both write it.
 ''' </summary>
 Private m_pt As G2dPunto
 Private m_all As G2d.Allineamento
 ''' <summary>
 ''' Kind passed to every Cad helper together with the three points, so it shapes all derived
 ''' geometry and the automatic text.
 ''' </summary>
 Private m_taq As Cad.TipoQuota
 ''' <summary>
 ''' True when TestoQuota builds the text from the points, False when m_ts is shown as given. Only
 ''' the constructors set it.
 ''' </summary>
 Private m_ta As Boolean
 ''' <summary>
 ''' Fixed text. It is empty for the automatic constructor, and it is passed to EsportaQuota
 ''' whatever m_ta is.
 ''' </summary>
 Private m_ts As String
 ''' <summary>
 ''' Index into ist.StileQuota, reached through Stile only for TipologiaStile.Quota. It starts at 0.
 ''' </summary>
 Private m_stq As Integer

#End Region ' Dati privati

#Region "Costruttori"

 Friend Sub New(ByVal p0 As G2dPunto, _
                ByVal p1 As G2dPunto, _
                ByVal pt As G2dPunto, _
                ByVal taq As Cad.TipoQuota, _
                ByVal all As G2d.Allineamento, _
                ByVal info As String)

   Call MyBase.New(info)

   Dim pb(1) As G2dPunto
   Dim pbt(1) As G2dPunto

   ' The raw arguments are not stored, only the helper's outputs pb(0), pb(1) and pbt(0). pbt(1)
   ' is dropped because PcVal and the other readers recompute it.
   Call Cad.CalcEleQuotaCalcolaPunti(p0, p1, pt, taq, pb, pbt)
   Me.m_p0 = pb(0)
   Me.m_p1 = pb(1)
   Me.m_pt = pbt(0)
   Me.m_all = all
   Me.m_taq = taq
   ' Automatic text: TestoQuota will compute the string, and m_ts stays empty.
   Me.m_ta = True
   Me.m_ts = String.Empty
   Me.m_stq = 0

 End Sub
 Friend Sub New(ByVal p0 As G2dPunto, _
                ByVal p1 As G2dPunto, _
                ByVal pt As G2dPunto, _
                ByVal taq As Cad.TipoQuota, _
                ByVal tes As String, _
                ByVal all As G2d.Allineamento, _
                ByVal info As String)

   Call MyBase.New(info)

   Dim pb(1) As G2dPunto
   Dim pbt(1) As G2dPunto

   Call Cad.CalcEleQuotaCalcolaPunti(p0, p1, pt, taq, pb, pbt)
   Me.m_p0 = pb(0)
   Me.m_p1 = pb(1)
   Me.m_pt = pbt(0)
   Me.m_all = all
   Me.m_taq = taq
   ' Fixed text: tes is shown as given, and no measured string is computed.
   Me.m_ta = False
   Me.m_ts = tes
   Me.m_stq = 0

 End Sub
 Friend Sub New(ByVal e As CadEleQuota)

   Call MyBase.New(e)
   ' All fields are assigned directly from e. No Clone call is made here, unlike the polyline
   ' element.
   Me.m_p0 = e.m_p0
   Me.m_p1 = e.m_p1
   Me.m_pt = e.m_pt
   Me.m_all = e.m_all
   Me.m_taq = e.m_taq
   Me.m_ta = e.m_ta
   Me.m_ts = e.m_ts
   Me.m_stq = e.m_stq

 End Sub

#End Region ' Costruttori

#Region "Attributi/Proprietà"

 Public Overrides ReadOnly Property Nome() As String
   Get

     Return "Quota"

   End Get
 End Property

#End Region ' Attributi/Proprietà

#Region "Stili/Colori"

 Default Public Overrides ReadOnly Property HaLimiti(ByVal fog As Boolean) As Boolean
   Get
     Return True
   End Get
 End Property
 Friend Overrides Property Stile(ByVal ts As CadStile.TipologiaStile) As Integer
   Get
     ' Only the Quota kind maps to m_stq. Any other kind reads -1, and the setter ignores it.
     Select Case ts
       Case CadStile.TipologiaStile.Quota
         Return Me.m_stq
       Case Else
         Return -1
     End Select

   End Get
   Set(ByVal Value As Integer)
     Select Case ts
       Case CadStile.TipologiaStile.Quota
         Me.m_stq = Value
     End Select
   End Set
 End Property
 Public Overrides Property Allineamento() As G2d.Allineamento
   Get
     Return Me.m_all
   End Get
   Set(ByVal value As G2d.Allineamento)
     Me.m_all = value
   End Set
 End Property

#End Region ' Stili/Colori

#Region "Punti notevoli"

 Public Overrides ReadOnly Property PcNum() As Integer
   Get
     ' There are four control points, in the order pb(0), pbt(0), pbt(1), pb(1). PcVal and
     ' PcImposta use the same indexes.
     Return 4
   End Get
 End Property
 Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
   Get

     Dim pb(1) As G2dPunto, pbt(1) As G2dPunto
     ' The points are recomputed from the stored fields on every read. An index outside 0 to 3
     ' throws ErrIndiceInadattoException.
     Call Cad.CalcEleQuotaCalcolaPunti(Me.m_p0, Me.m_p1, Me.m_pt, Me.m_taq, pb, pbt)
     Select Case i
       Case 0 : Return pb(0)
       Case 1 : Return pbt(0)
       Case 2 : Return pbt(1)
       Case 3 : Return pb(1)
       Case Else : Throw New ErrIndiceInadattoException(i)
     End Select

   End Get
 End Property
 Public Overrides ReadOnly Property PmNum() As Integer
   Get
     ' One middle point between each consecutive pair of the four control points.
     Return 3
   End Get
 End Property
 Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
   Get

     Dim pb(1) As G2dPunto, pbt(1) As G2dPunto
     Call Cad.CalcEleQuotaCalcolaPunti(Me.m_p0, Me.m_p1, Me.m_pt, Me.m_taq, pb, pbt)
     Dim pm As G2dPunto
     Select Case i
       ' Example: i = 1 gives the point halfway between pbt(0) and pbt(1), the middle of the
       ' placement side.
       Case 0 : pm = G2d.PuntoMedio(pb(0), pbt(0), 0.5)
       Case 1 : pm = G2d.PuntoMedio(pbt(0), pbt(1), 0.5)
       Case 2 : pm = G2d.PuntoMedio(pbt(1), pb(1), 0.5)
       Case Else : Throw New ErrIndiceInadattoException(i)
     End Select

     Return pm

   End Get
 End Property
 Public Overrides ReadOnly Property PtTraAttivo() As Boolean
   Get
     Return True
   End Get
 End Property
 Public Overrides ReadOnly Property PtRotAttivo() As Boolean
   Get
     Return True
   End Get
 End Property
 Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean

   Dim pb(1) As G2dPunto, pbt(1) As G2dPunto
   ' Index 0 replaces p0 and index 3 replaces p1. Indexes 1 and 2 both replace the placement
   ' point, so dragging either one moves the same stored point, and the helper re-derives the
   ' rest.
   Select Case i
     Case 0
       Cad.CalcEleQuotaCalcolaPunti(pc, Me.m_p1, Me.m_pt, Me.m_taq, pb, pbt)
     Case 1
       Cad.CalcEleQuotaCalcolaPunti(Me.m_p0, Me.m_p1, pc, Me.m_taq, pb, pbt)
     Case 2
       Cad.CalcEleQuotaCalcolaPunti(Me.m_p0, Me.m_p1, pc, Me.m_taq, pb, pbt)
     Case 3
       Cad.CalcEleQuotaCalcolaPunti(Me.m_p0, pc, Me.m_pt, Me.m_taq, pb, pbt)
     Case Else
       Throw New ErrIndiceInadattoException(i)
   End Select
   ' These writes run only for a valid index, because Case Else throws first. All three fields
   ' take the helper's outputs, not just the one that moved.
   Me.m_p0 = pb(0)
   Me.m_p1 = pb(1)
   Me.m_pt = pbt(0)
   Return True

 End Function

#End Region ' Punti notevoli

#Region "Operatori limiti"

 ' Restituisce gli estremi del rettangolo contenitore senza considerare la scala del disegno e con limiti non ortogonali
 Public Overrides Function Limiti() As G2dRett

   Dim pb(1) As G2dPunto
   Dim pbt(1) As G2dPunto

   ' The box is built from the two base points, made positive, and then grown to include both pbt
   ' points. No text, style or tr_rf is involved.
   Call QuotaPunti(pb, pbt)
   Dim rt As New G2dRett(pb(0), pb(1))
   rt.Positivo = True
   rt.Includi(pbt(0))
   rt.Includi(pbt(1))
   Return rt

 End Function
 Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett

   ' The text is resolved first because LimitiQuota receives the string along with the points and
   ' the style.
   Dim tqs As String = Me.TestoQuota(ist.StileQuota(Me.m_stq))
   ' Calcola e restituisce gli estremi del rettangolo contenitore
   Return Cad.LimitiQuota(dis, Me.m_p0, Me.m_p1, Me.m_pt, Me.m_taq, Me.m_all, tqs, tr_rf, ist.StileQuota(Me.m_stq))

 End Function

#End Region ' Operatori limiti

#Region "Operatori interseca"

 Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean

   Dim ppi0, ppi1 As G2dPunto
   Dim qrq(3) As G2dPunto

   ' qrq receives four corners around the text. The sides are tested as the closed loop 0-1, 1-2,
   ' 2-3, 3-0, and the first hit returns True.
   Call Me.QuadriCircTesto(dis, tr_rf, ist, qrq)

   ' ppi0 and ppi1 only receive output from IntersecaSegmenti. This Boolean overload checks only
   ' the returned count.
   ppi0 = New G2dPunto(0, 0)
   ppi1 = New G2dPunto(0, 0)
   If G2d.IntersecaSegmenti(qrq(0), qrq(1), p0, p1, ppi0, ppi1) > 0 Then
     Return True
   End If
   If G2d.IntersecaSegmenti(qrq(1), qrq(2), p0, p1, ppi0, ppi1) > 0 Then
     Return True
   End If
   If G2d.IntersecaSegmenti(qrq(2), qrq(3), p0, p1, ppi0, ppi1) > 0 Then
     Return True
   End If
   If G2d.IntersecaSegmenti(qrq(3), qrq(0), p0, p1, ppi0, ppi1) > 0 Then
     Return True
   End If
   ' The polyline test runs only when the style draws more than the text, so with DisegnaSoloTesto
   ' only the text box can be hit.
   If Not ist.StileQuota(Me.m_stq).DisegnaSoloTesto Then
     Dim pol As G2dPolilinea = Me.QuotaPoli
     Call pol.Trasforma(tr_rf)
     Return pol.Interseca(p0, p1)
   End If

   Return False

 End Function
 Public Overrides Function Interseca(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer

   Dim qrq(3) As G2dPunto
   Dim ppi0, ppi1 As G2dPunto

   Dim nip As Integer = 0
   Call Me.QuadriCircTesto(dis, tr_rf, ist, qrq)
   ppi0 = New G2dPunto(0, 0)
   ppi1 = New G2dPunto(0, 0)
   ' A result of 1 adds ppi0 and a result of 2 adds ppi0 and ppi1. Any other result adds nothing
   ' to ip or nip.
   Select Case G2d.IntersecaSegmenti(qrq(0), qrq(1), p0, p1, ppi0, ppi1)
     Case 1
       Call ip.Aggiungi(ppi0)
       nip += 1
     Case 2
       Call ip.Aggiungi(ppi0)
       Call ip.Aggiungi(ppi1)
       nip += 2
   End Select
   Select Case G2d.IntersecaSegmenti(qrq(1), qrq(2), p0, p1, ppi0, ppi1)
     Case 1
       Call ip.Aggiungi(ppi0)
       nip += 1
     Case 2
       Call ip.Aggiungi(ppi0)
       Call ip.Aggiungi(ppi1)
       nip += 2
   End Select
   Select Case G2d.IntersecaSegmenti(qrq(2), qrq(3), p0, p1, ppi0, ppi1)
     Case 1
       Call ip.Aggiungi(ppi0)
       nip += 1
     Case 2
       Call ip.Aggiungi(ppi0)
       Call ip.Aggiungi(ppi1)
       nip += 2
   End Select
   Select Case G2d.IntersecaSegmenti(qrq(3), qrq(0), p0, p1, ppi0, ppi1)
     Case 1
       Call ip.Aggiungi(ppi0)
       nip += 1
     Case 2
       Call ip.Aggiungi(ppi0)
       Call ip.Aggiungi(ppi1)
       nip += 2
   End Select
   If Not ist.StileQuota(Me.m_stq).DisegnaSoloTesto Then
     Dim pol As G2dPolilinea = Me.QuotaPoli
     Call pol.Trasforma(tr_rf)
     ' Adds the polyline's count to the text box count, and its points go into the same ip.
     nip += pol.Interseca(p0, p1, ip)
   End If

   Return nip

 End Function
 Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean

   Dim qrq(3) As G2dPunto
   Call Me.QuadriCircTesto(dis, tr_rf, ist, qrq)

   ' Same loop over the box sides as above, but each side is tested by lin.Interseca.
   If lin.Interseca(qrq(0), qrq(1)) Then
     Return True
   End If
   If lin.Interseca(qrq(1), qrq(2)) Then
     Return True
   End If
   If lin.Interseca(qrq(2), qrq(3)) Then
     Return True
   End If
   If lin.Interseca(qrq(3), qrq(0)) Then
     Return True
   End If
   If Not ist.StileQuota(Me.m_stq).DisegnaSoloTesto Then
     Dim pol As G2dPolilinea = Me.QuotaPoli
     Call pol.Trasforma(tr_rf)
     Return pol.Interseca(lin)
   End If

   Return False

 End Function
 Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer

   Dim qrq(3) As G2dPunto
   Dim nip As Integer

   Call Me.QuadriCircTesto(dis, tr_rf, ist, qrq)
   ' Sums the counts that lin.Interseca returns for each side, and the points build up in ip.
   nip = lin.Interseca(qrq(0), qrq(1), ip)
   nip += lin.Interseca(qrq(1), qrq(2), ip)
   nip += lin.Interseca(qrq(2), qrq(3), ip)
   nip += lin.Interseca(qrq(3), qrq(0), ip)
   If Not ist.StileQuota(Me.m_stq).DisegnaSoloTesto Then
     Dim pol As G2dPolilinea = Me.QuotaPoli
     Call pol.Trasforma(tr_rf)
     nip += pol.Interseca(lin, ip)
   End If

   Return nip

 End Function
 Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Boolean

   Dim qrq(3) As G2dPunto
   Call Me.QuadriCircTesto(dis, tr_rf, ist, qrq)
   ' Each box side is handed to ele as a segment, with the same dis, tr_rf and ist.
   If ele.Interseca(qrq(0), qrq(1), dis, tr_rf, ist) Then
     Return True
   End If
   If ele.Interseca(qrq(1), qrq(2), dis, tr_rf, ist) Then
     Return True
   End If
   If ele.Interseca(qrq(2), qrq(3), dis, tr_rf, ist) Then
     Return True
   End If
   If ele.Interseca(qrq(3), qrq(0), dis, tr_rf, ist) Then
     Return True
   End If
   If Not ist.StileQuota(Me.m_stq).DisegnaSoloTesto Then
     Dim pol As G2dPolilinea = Me.QuotaPoli
     Call pol.Trasforma(tr_rf)
     Return ele.Interseca(pol, dis, tr_rf, ist)
   End If

   Return False

 End Function
 Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Integer

   Dim qrq(3) As G2dPunto
   Dim nip As Integer

   Call Me.QuadriCircTesto(dis, tr_rf, ist, qrq)
   ' The counts from ele for each side, and then for the polyline, are added into nip.
   nip = ele.Interseca(qrq(0), qrq(1), ip, dis, tr_rf, ist)
   nip += ele.Interseca(qrq(1), qrq(2), ip, dis, tr_rf, ist)
   nip += ele.Interseca(qrq(2), qrq(3), ip, dis, tr_rf, ist)
   nip += ele.Interseca(qrq(3), qrq(0), ip, dis, tr_rf, ist)
   If Not ist.StileQuota(Me.m_stq).DisegnaSoloTesto Then
     Dim pol As G2dPolilinea = Me.QuotaPoli
     Call pol.Trasforma(tr_rf)
     nip += ele.Interseca(pol, ip, dis, tr_rf, ist)
   End If

   Return nip

 End Function

 ''' <summary>
 ''' Overloads without a drawing context use only QuotaPoli in stored coordinates. The text box is
 ''' left out because QuadriCircTesto needs dis, tr_rf and ist.
 ''' </summary>
 Public Overrides Function Interseca(ByVal lin As IG2dLinea) As Boolean

   Dim pol As G2dPolilinea = Me.QuotaPoli
   Return pol.Interseca(lin)

 End Function
 Public Overrides Function Interseca(ByVal lin As IG2dLinea, ByVal ip As G2dInsPunti) As Integer

   Dim pol As G2dPolilinea = Me.QuotaPoli
   Return pol.Interseca(lin, ip)

 End Function
 Public Overrides Function Interseca(ByVal ele As CadElemento) As Boolean

   Dim pol As G2dPolilinea = Me.QuotaPoli
   Return ele.Interseca(pol)

 End Function
 Public Overrides Function Interseca(ByVal ele As CadElemento, ByVal ip As G2dInsPunti) As Integer

   Dim pol As G2dPolilinea = Me.QuotaPoli
   Return ele.Interseca(pol, ip)

 End Function

#End Region ' Operatori interseca

#Region "Operatori vicinanza"

 ' Restituisce la distanza dal punto
 Public Overrides Function Distanza(ByVal p0 As G2dPunto, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As Double

   Dim qrq(3) As G2dPunto
   Dim dmn As Double
   Dim dpr As Double

   Call Me.QuadriCircTesto(dis, tr_rf, ist, qrq)
   ' Each side's value is Math.Sqrt of DistanzaPuntoSegmento2, and the smallest is kept. Example:
   ' side values 3, 5, 2, 4 give 2, and the polyline distance can only lower it.
   dpr = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, qrq(0), qrq(1)))
   dmn = dpr
   dpr = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, qrq(1), qrq(2)))
   dmn = Math.Min(dpr, dmn)
   dpr = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, qrq(2), qrq(3)))
   dmn = Math.Min(dpr, dmn)
   dpr = Math.Sqrt(G2d.DistanzaPuntoSegmento2(p0, qrq(3), qrq(0)))
   dmn = Math.Min(dpr, dmn)
   If Not ist.StileQuota(Me.m_stq).DisegnaSoloTesto Then
     Dim pol As G2dPolilinea = Me.QuotaPoli
     Call pol.Trasforma(tr_rf)
     dpr = pol.Distanza(p0)
     dmn = Math.Min(dpr, dmn)
   End If

   Return dmn

 End Function

 ' Restituisce il punto più vicino
 Public Overrides Function PuntoVicino(ByVal pf As G2dPunto, ByVal vf As G2dVettore, ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dPunto

   Dim n As Integer
   Dim qrq(3) As G2dPunto
   Dim p, ppr As G2dPunto
   Dim d, dpr As Double

   Call Me.QuadriCircTesto(dis, tr_rf, ist, qrq)
   ' Candidates are the four box corners, then each transformed polyline vertex unless only the
   ' text is drawn. The strict < keeps the earliest candidate on a tie.
   ppr = qrq(0)
   dpr = G2d.DistanzaPuntoRetta2(ppr, pf, vf)
   For n = 1 To 3
     d = G2d.DistanzaPuntoRetta2(qrq(n), pf, vf)
     If d < dpr Then
       dpr = d
       ppr = qrq(n)
     End If
   Next
   If Not ist.StileQuota(Me.m_stq).DisegnaSoloTesto Then
     Dim pol As G2dPolilinea = Me.QuotaPoli
     Call pol.Trasforma(tr_rf)
     For n = 0 To pol.NumVertici - 1
       p = pol(n)
       d = G2d.DistanzaPuntoRetta2(p, pf, vf)
       If d < dpr Then
         dpr = d
         ppr = p
       End If
     Next
   End If

   Return ppr

 End Function

 Public Overrides Function Proietta(ByVal p As G2dPunto, ByRef ppr As G2dPunto) As Boolean

   Dim pol As G2dPolilinea = Me.QuotaPoli
   ' Projects onto the untransformed polyline only, without the text box.
   Return pol.Proietta(p, ppr)

 End Function

#End Region ' Operatori vicinanza

#Region "Operatori trasformazione"

 Public Overrides Sub Trasforma(ByVal tr As G2dTrasf)

   ' Only the three stored points move. The derived points, the polyline and the text box follow
   ' because they are recomputed from these on every call.
   Me.m_p0 = tr.Trasforma(Me.m_p0)
   Me.m_p1 = tr.Trasforma(Me.m_p1)
   Me.m_pt = tr.Trasforma(Me.m_pt)

 End Sub

#End Region ' Operatori trasformazione

#Region "Operatori disegno"

 Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, _
                                         ByVal tr_rf As G2dTrasf, _
                                         ByVal tr_fd As G2dTrasf, _
                                         ByVal ist As CadInsStili, _
                                         ByVal opzd As Cad.OpzDisegno)

   Dim tes As String

   ' Disegna
   tes = Me.TestoQuota(ist.StileQuota(Me.m_stq))
   ' The drawn string is the resolved one, so automatic text reflects the current points and
   ' style.
   Cad.DisegnaQuota(dis, Me.m_p0, Me.m_p1, Me.m_pt, tes, Me.m_taq, Me.m_all, tr_rf, tr_fd, Me.Colore, ist.StileQuota(Me.m_stq), opzd)

 End Sub

#End Region ' Operatori disegno

#Region "Operatori import/export"

 Public Overrides Sub Esporta(ByVal sc As ICadDxfDisegno, ByVal opz As Cad.OpzEsportaDxf, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili)

   ' The base export runs first. EsportaQuota then receives m_ta and m_ts, not the string that
   ' TestoQuota resolves.
   Call MyBase.Esporta(sc, opz, tr_rf, ist)
   Cad.EsportaQuota(sc, Me.m_p0, Me.m_p1, Me.m_pt, Me.m_ta, Me.m_ts, Me.m_taq, Me.m_all, tr_rf, Me.Colore, ist.StileQuota(Me.m_stq))

 End Sub

#End Region ' Operatori import/export

#Region "Operatori privati"

 Private Function TestoQuota(ByVal stq As CadStileQuota) As String

   ' With m_ta set, the string is rebuilt on every call from p0, p1, the kind and the given style,
   ' so it follows moves and style changes.
   If Me.m_ta Then
     Return Cad.CalcEleQuotaStringa(Me.m_p0, Me.m_p1, Me.m_taq, stq)
   Else
     Return Me.m_ts
   End If

 End Function
 ''' <summary>
 ''' pb and pt each need two slots. Arrays are references even when passed ByVal, so the elements
 ''' the helper fills are seen by the caller.
 ''' </summary>
 Private Sub QuotaPunti(ByVal pb() As G2dPunto, ByVal pt() As G2dPunto)

   Call Cad.CalcEleQuotaCalcolaPunti(Me.m_p0, Me.m_p1, Me.m_pt, Me.m_taq, pb, pt)

 End Sub
 Private Function QuotaPoli() As G2dPolilinea

   ' A new polyline is built on each call, so callers may transform it without touching the stored
   ' points.
   Return Cad.CalcEleQuotaCalcolaPoli(Me.m_p0, Me.m_p1, Me.m_pt, Me.m_taq)

 End Function
 Private Sub TestoPunto(ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili, ByRef pt As G2dPunto, ByRef angt As Double, ByRef allt As G2d.Allineamento, ByRef lunt As Double)

   Call Cad.CalcEleQuotaCalcolaTestoPunto(Me.m_p0, Me.m_p1, Me.m_pt, Me.m_taq, Me.m_all, tr_rf, ist.StileQuota(Me.m_stq), pt, angt, allt, lunt)

 End Sub
 Private Sub QuadriCircFrecce(ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili, _
                              ByVal pf0() As G2dPunto, ByVal pf1() As G2dPunto)

   Call Cad.CalcEleQuotaCalcolaQuadriCircFrecce(Me.m_p0, Me.m_p1, Me.m_pt, Me.m_taq, tr_rf, ist.StileQuota(Me.m_stq), pf0, pf1)

 End Sub
 ''' <summary>
 ''' pq needs four slots, which is why callers declare qrq(3). The text is resolved first because
 ''' the helper takes the string along with the style.
 ''' </summary>
 Private Sub QuadriCircTesto(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili, _
                             ByVal pq() As G2dPunto)

   Dim tqs As String = Me.TestoQuota(ist.StileQuota(Me.m_stq))
   Call Cad.CalcEleQuotaCalcolaQuadriCircTesto(dis, Me.m_p0, Me.m_p1, Me.m_pt, Me.m_taq, Me.m_all, tqs, tr_rf, ist.StileQuota(Me.m_stq), pq)

 End Sub

#End Region ' Operatori privati

#Region "Clone/Equals"

 Public Overrides Function Clone() As CadElemento

   ' Goes through the copy constructor, which copies every field.
   Return New CadEleQuota(Me)

 End Function
 Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean

   Dim ele As CadEleQuota

   ' Base equality is checked first. The type test then guards the DirectCast.
   If Not MyBase.Equals(obj) Then
     Return False
   End If
   If obj Is Nothing Then
     Return False
   End If
   If Not TypeOf (obj) Is CadEleQuota Then
     Return False
   End If
   ele = DirectCast(obj, CadEleQuota)
   If Not Me.m_p0.Equals(ele.m_p0) Then
     Return False
   End If
   If Not Me.m_p1.Equals(ele.m_p1) Then
     Return False
   End If
   If Not Me.m_pt.Equals(ele.m_pt) Then
     Return False
   End If
   If Not Me.m_all.Equals(ele.m_all) Then
     Return False
   End If
   If Me.m_taq <> ele.m_taq Then
     Return False
   End If
   If Me.m_ta <> ele.m_ta Then
     Return False
   End If
   ' The VB string operator treats Nothing and an empty string as equal, so these two values match
   ' here.
   If Me.m_ts <> ele.m_ts Then
     Return False
   End If
   If Me.m_stq <> ele.m_stq Then
     Return False
   End If

   Return True

 End Function

#End Region ' Clone/Equals

End Class
