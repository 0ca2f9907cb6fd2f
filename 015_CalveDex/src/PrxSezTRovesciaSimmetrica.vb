' Models an eight-vertex inverted-T section: the top edge and stem are narrower than the flange at
' the bottom, and the shape stays mirror-symmetric about a vertical axis while vertices are
' dragged. PcImposta drives each edit. SpostaVertice moves one vertex in the working array m_v and
' carries its mirror and aligned partners along. ControllaVertici then tests every working vertex
' against the committed ones. With pdef, the shape is either committed through ImpostaVertici or
' dropped by reloading m_v. Limiti and DisegnaElemento read m_v, so a non-definitive move is
' measured and drawn as a preview, while PcVal and PmVal read only committed vertices.
Imports System.Drawing
Imports MideVan

''' <summary>
''' dati proxy sezione T rovesciata simmetrica
''' </summary>
''' <remarks></remarks>
Friend Class PrxSezTRovesciaSimmetrica
  Inherits PrxSezione

  ''' <summary>
  ''' collezione vertici sezione
  ''' </summary>
  ''' <remarks></remarks>
  Private m_v(7) As G2dPunto

  ''' <summary>
  ''' The working copy m_v starts equal to the committed vertices Vertice(0, i). Moves edit only m_v, and
  ''' only PcImposta with pdef writes it back.
  ''' </summary>
  Friend Sub New(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal dquo As Boolean, ByVal ddat As Boolean, ByVal dgc As Boolean)
    MyBase.New(db, psez, dquo, ddat, dgc)
    Dim i As Integer
    For i = 0 To m_v.Length - 1
      m_v(i) = Vertice(0, i)
    Next
  End Sub

  ''' <summary>
  ''' controlla eventuale spostamento vertice 
  ''' </summary>
  ''' <param name="i">indice vertice</param>
  ''' <param name="p">nuova posizione</param>
  ''' <returns>true se la posizione imposta un vertice valido</returns>
  ''' <remarks></remarks>
  Private Function SpostaVertice(ByVal i As Integer, ByVal p As G2dPunto) As Boolean
    ' The axis is the midpoint of the committed vertices 0 and 1, not the working ones, so it
    ' stays fixed during a drag. For example, committed x values of -10 and 10 put it at 0.
    Dim x As Double = 0.5 * (Vertice(0, 0).x + Vertice(0, 1).x)
    ' Each case stores the moved point, mirrors its x about the axis onto the partner on the other
    ' side, and copies x or y to the vertices aligned with it, so those edges stay vertical or
    ' horizontal.
    Select Case i
      ' With the axis at 0, moving vertex 0 to (-15, 50) puts vertex 1 at (15, 50). Vertex 2 then
      ' gets x 15 and vertex 7 gets x -15, and both keep their y.
      Case 0
        m_v(0) = p
        m_v(1).x = x + (x - m_v(0).x)
        m_v(1).y = m_v(0).y
        m_v(2).x = m_v(1).x
        m_v(7).x = m_v(0).x
      Case 1
        m_v(1) = p
        m_v(0).x = x - (m_v(1).x - x)
        m_v(0).y = m_v(1).y
        m_v(7).x = m_v(0).x
        m_v(2).x = m_v(1).x
      ' Vertex 2 pulls vertex 7 to its own height, but vertices 0 and 1 only follow in x and keep
      ' their y.
      Case 2
        m_v(2) = p
        m_v(1).x = m_v(2).x
        m_v(0).x = x - (m_v(2).x - x)
        m_v(7).x = m_v(0).x
        m_v(7).y = m_v(2).y
      ' Vertices 3 to 6 pair the same way: 3 with 4 by x, 4 with 5 by mirror, 5 with 6 by x, and 3
      ' with 6 by y.
      Case 3
        m_v(3) = p
        m_v(4).x = m_v(3).x
        m_v(5).x = x - (m_v(4).x - x)
        m_v(6).x = m_v(5).x
        m_v(6).y = m_v(3).y
      ' Only moves of 4 or 5 carry y across the axis, keeping the bottom edge level.
      Case 4
        m_v(4) = p
        m_v(3).x = m_v(4).x
        m_v(5).x = x - (m_v(4).x - x)
        m_v(5).y = m_v(4).y
        m_v(6).x = m_v(5).x
      Case 5
        m_v(5) = p
        m_v(6).x = m_v(5).x
        m_v(4).x = x + (x - m_v(5).x)
        m_v(4).y = m_v(5).y
        m_v(3).x = m_v(4).x
      Case 6
        m_v(6) = p
        m_v(5).x = m_v(6).x
        m_v(4).x = x + (x - m_v(5).x)
        m_v(3).x = m_v(4).x
        m_v(3).y = m_v(6).y
      Case 7
        m_v(7) = p
        m_v(0).x = m_v(7).x
        m_v(1).x = x + (x - m_v(7).x)
        m_v(2).x = m_v(1).x
        m_v(2).y = m_v(7).y
      ' An index outside 0 to 7 leaves m_v untouched and makes PcImposta return False before any
      ' check.
      Case Else
        Return False
    End Select
    Return True
  End Function

  ''' <summary>
  ''' controlla ordine vertici
  ''' </summary>
  ''' <returns>true se i vertici sono disposti corretamente</returns>
  ''' <remarks></remarks>
  Private Function ControllaVertici() As Boolean
    ' All eight working vertices are checked, because a move also shifts its mirror and vertical
    ' partner. Each is compared with the committed positions Vertice(0, j), not the working ones. Where
    ' equality passes, as with vertex 6 level with vertex 7, a zero-height segment is accepted.
    ' Strict tests forbid it.
    Dim b As Boolean
    ' Vertices 0, 1, 2 and 7 must lie strictly on their own side of this axis, so the stem cannot
    ' shrink to zero width.
    Dim m As Double = 0.5 * (Vertice(0, 0).x + Vertice(0, 1).x)
    b = True
    ' Within one vertex only the first failing test is reached, but every block runs and any
    ' failure leaves b False.
    If m_v(0).x >= m Then
      b = False
    ElseIf m_v(0).y < Vertice(0, 7).y Then
      b = False
    End If
    If m_v(1).x <= m Then
      b = False
    ElseIf m_v(1).y < Vertice(0, 2).y Then
      b = False
    End If
    ' Vertex 2 must stay strictly inside the committed x of vertex 3, so the stem stays narrower
    ' than the flange. For example, with vertex 3 committed at x 30, a vertex 2 at x 30 fails.
    If m_v(2).x <= m Then
      b = False
    ElseIf m_v(2).x >= Vertice(0, 3).x Then
      b = False
    ElseIf m_v(2).y > Vertice(0, 1).y Then
      b = False
    ElseIf m_v(2).y < Vertice(0, 3).y Then
      b = False
    End If
    ' Vertex 3 must be strictly above the committed vertex 4, which keeps the flange thickness
    ' positive.
    If m_v(3).x < Vertice(0, 2).x Then
      b = False
    ElseIf m_v(3).y > Vertice(0, 2).y Then
      b = False
    ElseIf m_v(3).y <= Vertice(0, 4).y Then
      b = False
    End If
    If m_v(4).x < Vertice(0, 2).x Then
      b = False
    ElseIf m_v(4).y >= Vertice(0, 3).y Then
      b = False
    End If
    ' Vertex 5 may not pass right of the committed vertex 7 and must be strictly below the
    ' committed vertex 6.
    If m_v(5).x > Vertice(0, 7).x Then
      b = False
    ElseIf m_v(5).y >= Vertice(0, 6).y Then
      b = False
    End If
    If m_v(6).x > Vertice(0, 7).x Then
      b = False
    ElseIf m_v(6).y > Vertice(0, 7).y Then
      b = False
    ElseIf m_v(6).y <= Vertice(0, 5).y Then
      b = False
    End If
    ' Vertex 7 must lie strictly between the committed vertex 6 and the axis in x.
    If m_v(7).x >= m Then
      b = False
    ElseIf m_v(7).x <= Vertice(0, 6).x Then
      b = False
    ElseIf m_v(7).y > Vertice(0, 0).y Then
      b = False
    ElseIf m_v(7).y < Vertice(0, 6).y Then
      b = False
    End If
    Return b
  End Function

#Region " IProxySezione "

  ''' <summary>
  ''' There is one handle per vertex, and indexes 0 to 7 are the only ones SpostaVertice accepts.
  ''' </summary>
  Public Overrides ReadOnly Property PcNum() As Integer
    Get
      Return m_v.Length
    End Get
  End Property

  Public Overloads Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
    Get
      ' Handles report committed positions, so a preview left in m_v does not move them.
      Return Vertice(0, i)
    End Get
  End Property

  Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
    ' The point is passed through Arrotondato(2) before it reaches the working array.
    If Not SpostaVertice(i, pc.Arrotondato(2)) Then
      Return False
    End If
    ' Without pdef the result is only reported: m_v keeps the moved shape, valid or not, until a
    ' later call changes or reloads it.
    Dim b = ControllaVertici()
    If pdef Then
      ' A valid definitive move commits all eight working vertices together. An invalid one
      ' reloads m_v from the committed vertices, discarding the preview.
      If b Then
        ImpostaVertici(0, m_v)
      Else
        Dim j As Integer
        For j = 0 To m_v.Length - 1
          m_v(j) = Vertice(0, j)
        Next
      End If
    End If
    Return b
  End Function

#End Region

#Region " IMidPoint_Index "

  Public Overrides ReadOnly Property PmNum() As Integer
    Get
      Return m_v.Length
    End Get
  End Property

  Public Overloads Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
    Get
      ' Midpoint i joins vertex i to vertex i+1, and the last one wraps to close the outline.
      ' Index 7 gives the midpoint of vertices 7 and 0.
      If i + 1 <= PmNum - 1 Then
        Return G2d.PuntoMedio(Vertice(0, i), Vertice(0, i + 1), 0.5)
      End If
      Return G2d.PuntoMedio(Vertice(0, i), Vertice(0, 0), 0.5)
    End Get
  End Property

#End Region

  Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
    '-- intestazione comune -''
    Dim e As G2dRett = Ingombro()
    ' m is an eighth of the mean of the extent's width and height, so 40 by 60 gives 6.25. It
    ' offsets the height dimension and the data block, and a non-positive value returns an empty
    ' rectangle.
    Dim m As Double = 0.5 * (e.Base + e.Altezza) / 8
    If m <= 0 Then
      Return G2dRett.Nullo
    End If
    Dim limsez As G2dRett
    '
    '-- personalizzazione -'
    '
    Dim stileq As New CadStileQuota
    Me.CadImpostaStileQuota(stileq)
    '
    e.Trasforma(tr_rf)
    ' The extent is mapped through tr_rf before it seeds the bounds, while the dimension calls get
    ' raw m_v points plus tr_rf.
    limsez = e
    ' These calls repeat DisegnaElemento's dimensions one for one, with the same points, texts and
    ' DisegnaSoloTesto switches, so the bounds cover what is drawn. Change both together.
    If Me.m_dquo Then
      Dim d As Double
      Dim vl As String
      ' Top width runs from vertex 0 to vertex 1.
      d = m_v(1).x - m_v(0).x
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      e = Cad.LimitiQuota(dis, m_v(0), m_v(1), m_v(0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, vl, tr_rf, stileq)
      limsez.Includi(e.PMin)
      limsez.Includi(e.PMax)
      ' Overall height runs from vertex 1 down to vertex 4, placed m to the right of vertex 4.
      ' DisegnaSoloTesto is False only for this dimension and the stem height, and is reset to
      ' True after each.
      d = m_v(1).y - m_v(4).y
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      stileq.DisegnaSoloTesto = False
      e = Cad.LimitiQuota(dis, m_v(1), m_v(4), m_v(4).Traslato(m, 0), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, vl, tr_rf, stileq)
      stileq.DisegnaSoloTesto = True
      limsez.Includi(e.PMin)
      limsez.Includi(e.PMax)
      ' Flange width runs from vertex 5 to vertex 4, with text aligned SottoCentro.
      d = m_v(4).x - m_v(5).x
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      e = Cad.LimitiQuota(dis, m_v(5), m_v(4), m_v(4), Cad.TipoQuota.Allineata, G2d.Allineamento.SottoCentro, vl, tr_rf, stileq)
      limsez.Includi(e.PMin)
      limsez.Includi(e.PMax)
      ' Stem height runs from vertex 6 up to vertex 7.
      d = m_v(7).y - m_v(6).y
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      stileq.DisegnaSoloTesto = False
      e = Cad.LimitiQuota(dis, m_v(6), m_v(7), m_v(6), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, vl, tr_rf, stileq)
      stileq.DisegnaSoloTesto = True
      limsez.Includi(e.PMin)
      limsez.Includi(e.PMax)
      ' Flange thickness runs from vertex 5 to vertex 6.
      d = m_v(6).y - m_v(5).y
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      e = Cad.LimitiQuota(dis, m_v(5), m_v(6), m_v(6), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, vl, tr_rf, stileq)
      limsez.Includi(e.PMin)
      limsez.Includi(e.PMax)
    End If
    If Me.m_dgc Then
      Me.LimitiGetto(dis, tr_rf, ist, limsez)
    End If
    If Me.m_ddat Then
      ' The data block is offset by m plus two text heights of the dimension style, the same value
      ' DisegnaElemento passes.
      Me.LimitiDati(dis, tr_rf, ist, limsez, m + 2.0F * stileq.Testo.Altezza)
    End If
    Return limsez
  End Function

#Region " CadElemento "

  Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
    '
    Dim q As G2dRett = Ingombro()
    Dim m = 0.5 * (q.Base + q.Altezza) / 8
    '
    Dim p As New G2dPoligono(m_v.Length)
    ' The polygon is filled from the working vertices, so a preview shape is what gets outlined
    ' and hatched.
    Dim i As Integer
    For i = 0 To m_v.Length - 1
      p.Vertice(i) = m_v(i)
    Next
    '
    If m <= 0 Then
      ' A degenerate extent draws nothing, not even the polygon already built.
      Exit Sub
    End If
    '
    '-- personalizzazione -'
    '
    Dim stilet As New CadStileTratto
    CadImpostaStileTratto(stilet)
    Dim stiler As New CadStileRetino
    CadImpostaStileRetinoSezione(stiler)
    Dim stileq As New CadStileQuota
    CadImpostaStileQuota(stileq)
    '
    If Me.m_dgc Then
      ' The getto is issued before the section polygon and its dimensions.
      Me.EseguiDisegnoGetto(dis, tr_rf, tr_fd, ist, opzd)
    End If
    '
    Cad.DisegnaPoligono(dis, p, tr_rf, tr_fd, Color.Black, stilet, stiler, opzd)
    ' The dimensions follow the same sequence as in Limiti.
    If Me.m_dquo Then
      Dim d As Double
      Dim vl As String
      d = m_v(1).x - m_v(0).x
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Cad.DisegnaQuota(dis, m_v(0), m_v(1), m_v(0), vl, Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, stileq, opzd)
      d = m_v(1).y - m_v(4).y
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      stileq.DisegnaSoloTesto = False
      Cad.DisegnaQuota(dis, m_v(1), m_v(4), m_v(4).Traslato(m, 0), vl, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, stileq, opzd)
      stileq.DisegnaSoloTesto = True
      d = m_v(4).x - m_v(5).x
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Cad.DisegnaQuota(dis, m_v(5), m_v(4), m_v(4), vl, Cad.TipoQuota.Allineata, G2d.Allineamento.SottoCentro, tr_rf, tr_fd, Color.Black, stileq, opzd)
      d = m_v(7).y - m_v(6).y
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      stileq.DisegnaSoloTesto = False
      Cad.DisegnaQuota(dis, m_v(6), m_v(7), m_v(6), vl, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, stileq, opzd)
      stileq.DisegnaSoloTesto = True
      d = m_v(6).y - m_v(5).y
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Cad.DisegnaQuota(dis, m_v(5), m_v(6), m_v(6), vl, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, stileq, opzd)
    End If
    If Me.m_ddat Then
      Me.EseguiDisegnoDati(dis, tr_rf, tr_fd, ist, opzd, m + 2.0F * stileq.Testo.Altezza)
    End If
  End Sub

  Public Overrides Function Clone() As CadElemento
    ' The clone's constructor reloads its working vertices from Vertice(0, i), so a pending preview in
    ' m_v is not copied.
    Return New PrxSezTRovesciaSimmetrica(m_db, m_psez, m_dquo, m_ddat, m_dgc)
  End Function

#End Region

End Class
