' Models an eight-vertex T section with a wide top flange and a narrower stem below, kept
' mirror-symmetric about a vertical axis while vertices are dragged. Each PcImposta call follows
' the same path. SpostaVertice edits the working array m_v and moves the mirrored and aligned
' partners. ControllaVertici compares every working vertex with the committed positions. A
' definitive call then either commits m_v through ImpostaVertici or reloads it. Limiti and
' DisegnaElemento both read m_v and must emit the same dimensions in the same order. The handle
' and midpoint properties read only committed vertices.
Imports MideVan
Imports System.Drawing

''' <summary>
''' dati proxy sezione T simmetrica
''' </summary>
''' <remarks></remarks>
Friend Class PrxSezTSimmetrica
  Inherits PrxSezione

  ''' <summary>
  ''' collezione vertici sezione
  ''' </summary>
  ''' <remarks></remarks>
  Private m_v(7) As G2dPunto

  ''' <summary>
  ''' m_v is the editable copy of the committed vertices Vertice(0, i). It reaches the section only
  ''' through ImpostaVertici in PcImposta.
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
  ''' <returns>true se la posizione impostata porta ad una configurazione valida</returns>
  ''' <remarks></remarks>
  Private Function SpostaVertice(ByVal i As Integer, ByVal p As G2dPunto) As Boolean
    ' The axis comes from the committed vertices 0 and 1, so it does not drift as working vertices
    ' move. For example, committed x values of 0 and 40 give an axis at 20.
    Dim x As Double = 0.5 * (Vertice(0, 0).x + Vertice(0, 1).x)
    Select Case i
      ' With the axis at 20, moving vertex 0 to (-5, 30) sets vertex 1 to (45, 30), vertex 2 to x
      ' 45 and vertex 7 to x -5.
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
      ' Vertex 2 drags vertex 7 to its height, while vertices 0 and 1 follow only in x.
      Case 2
        m_v(2) = p
        m_v(1).x = m_v(2).x
        m_v(0).x = x - (m_v(2).x - x)
        m_v(7).x = m_v(0).x
        m_v(7).y = m_v(2).y
      ' Vertices 3 and 4 share x, 4 mirrors 5, 5 and 6 share x, and 3 and 6 share y.
      Case 3
        m_v(3) = p
        m_v(4).x = m_v(3).x
        m_v(5).x = x - (m_v(4).x - x)
        m_v(6).x = m_v(5).x
        m_v(6).y = m_v(3).y
      ' Moves of 4 or 5 also carry y across the axis, keeping the stem bottom level.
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
      ' An unknown index changes nothing and makes PcImposta return False at once.
      Case Else
        Return False
    End Select
    Return True
  End Function

  ''' <summary>
  ''' controlla la posizione dei vertici rispetto alle coordianate logiche
  ''' </summary>
  ''' <returns>true se la disposizione dei vertici è corretta</returns>
  ''' <remarks></remarks>
  Private Function ControllaVertici() As Boolean
    ' Every working vertex is compared with committed positions Vertice(0, j), not with other working
    ' vertices. A move also shifts its mirror and vertical partner, so all eight must pass.
    Dim b As Boolean
    ' Stem vertices 3 to 6 must lie strictly on their own side of this axis. The flange vertices
    ' are bounded only by the committed stem corners.
    Dim m As Double = 0.5 * (Vertice(0, 0).x + Vertice(0, 1).x)
    b = True
    ' Vertex 0 must be at or left of the committed vertex 6 and strictly above the committed
    ' vertex 7, so the flange thickness stays positive.
    If m_v(0).x > Vertice(0, 6).x Then
      b = False
    ElseIf m_v(0).y <= Vertice(0, 7).y Then
      b = False
    End If
    If m_v(1).x < Vertice(0, 3).x Then
      b = False
    ElseIf m_v(1).y <= Vertice(0, 2).y Then
      b = False
    End If
    ' Vertex 2 may not pass inside the committed vertex 3, so the flange never gets narrower than
    ' the stem. With vertex 3 committed at x 25, x 25 passes but x 24 fails.
    If m_v(2).x < Vertice(0, 3).x Then
      b = False
    ElseIf m_v(2).y >= Vertice(0, 1).y Then
      b = False
    ElseIf m_v(2).y < Vertice(0, 3).y Then
      b = False
    End If
    ' Vertex 3 must stay between the axis, exclusive, and the committed vertex 2 in x, and between
    ' the committed heights of vertices 4 and 2.
    If m_v(3).x > Vertice(0, 2).x Then
      b = False
    ElseIf m_v(3).x <= m Then
      b = False
    ElseIf m_v(3).y > Vertice(0, 2).y Then
      b = False
    ElseIf m_v(3).y < Vertice(0, 4).y Then
      b = False
    End If
    If m_v(4).x > Vertice(0, 2).x Then
      b = False
    ElseIf m_v(4).x <= m Then
      b = False
    ElseIf m_v(4).y > Vertice(0, 3).y Then
      b = False
    End If
    If m_v(5).x < Vertice(0, 7).x Then
      b = False
    ElseIf m_v(5).x >= m Then
      b = False
    ElseIf m_v(5).y > Vertice(0, 6).y Then
      b = False
    End If
    ' Vertex 6 mirrors the rule for vertex 3: strictly left of the axis, not left of the committed
    ' vertex 7, and between the committed vertices 5 and 7 in height.
    If m_v(6).x >= m Then
      b = False
    ElseIf m_v(6).x < Vertice(0, 7).x Then
      b = False
    ElseIf m_v(6).y > Vertice(0, 7).y Then
      b = False
    ElseIf m_v(6).y < Vertice(0, 5).y Then
      b = False
    End If
    ' Vertex 7 must be strictly below the committed vertex 0 and no lower than the committed
    ' vertex 6.
    If m_v(7).x > Vertice(0, 6).x Then
      b = False
    ElseIf m_v(7).y >= Vertice(0, 0).y Then
      b = False
    ElseIf m_v(7).y < Vertice(0, 6).y Then
      b = False
    End If
    Return b
  End Function

#Region " IProxySezione "

  ''' <summary>
  ''' There are eight handles, matching the indexes 0 to 7 that SpostaVertice handles.
  ''' </summary>
  Public Overrides ReadOnly Property PcNum() As Integer
    Get
      Return m_v.Length
    End Get
  End Property

  Public Overloads Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
    Get
      ' Returns the stored vertex rather than the working one, so dragged previews do not move
      ' handles.
      Return Vertice(0, i)
    End Get
  End Property

  Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
    ' The target point is passed through Arrotondato(2) first. An unknown index returns False with
    ' m_v unchanged.
    If Not SpostaVertice(i, pc.Arrotondato(2)) Then
      Return False
    End If
    ' A non-definitive call reports validity but leaves the moved shape in m_v, even when invalid.
    Dim b = ControllaVertici()
    If pdef Then
      ' Valid definitive moves commit the whole working array. Invalid ones restore it from the
      ' committed vertices.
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
      ' The last midpoint wraps to vertex 0. Index 7 gives the midpoint of the closing edge from
      ' vertex 7 to vertex 0.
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
    ' An eighth of the mean of width and height, for example 6.25 for a 40 by 60 extent, offsets
    ' the height dimension and the data block. A non-positive value gives an empty rectangle.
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
    ' The bounds start from the transformed extent and grow with each dimension's limits.
    limsez = e
    ' This sequence must match DisegnaElemento call for call, including the DisegnaSoloTesto
    ' switches, or the bounds will not cover the drawing.
    If Me.m_dquo Then
      Dim d As Double
      Dim vl As String
      d = m_v(1).x - m_v(0).x
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      e = Cad.LimitiQuota(dis, m_v(0), m_v(1), m_v(0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, vl, tr_rf, stileq)
      limsez.Includi(e.PMin)
      limsez.Includi(e.PMax)
      ' Overall height runs from vertex 1 down to vertex 4, placed m to the right of vertex 1. Its
      ' DisegnaSoloTesto is False and is reset afterwards.
      d = m_v(1).y - m_v(4).y
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      stileq.DisegnaSoloTesto = False
      e = Cad.LimitiQuota(dis, m_v(1), m_v(4), m_v(1).Traslato(m, 0), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, vl, tr_rf, stileq)
      stileq.DisegnaSoloTesto = True
      limsez.Includi(e.PMin)
      limsez.Includi(e.PMax)
      ' Stem width runs from vertex 5 to vertex 4, with text aligned SottoCentro.
      d = m_v(4).x - m_v(5).x
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      e = Cad.LimitiQuota(dis, m_v(5), m_v(4), m_v(4), Cad.TipoQuota.Allineata, G2d.Allineamento.SottoCentro, vl, tr_rf, stileq)
      limsez.Includi(e.PMin)
      limsez.Includi(e.PMax)
      ' Flange thickness runs from vertex 7 up to vertex 0, using DisegnaSoloTesto True.
      d = m_v(0).y - m_v(7).y
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      e = Cad.LimitiQuota(dis, m_v(7), m_v(0), m_v(0), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, vl, tr_rf, stileq)
      limsez.Includi(e.PMin)
      limsez.Includi(e.PMax)
      ' Stem height runs from vertex 6 up to vertex 7. The flag stays False afterwards, and only
      ' the text height is read from the style later.
      d = m_v(7).y - m_v(6).y
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      stileq.DisegnaSoloTesto = False
      e = Cad.LimitiQuota(dis, m_v(6), m_v(7), m_v(7), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, vl, tr_rf, stileq)
      limsez.Includi(e.PMin)
      limsez.Includi(e.PMax)
    End If
    If Me.m_dgc Then
      Me.LimitiGetto(dis, tr_rf, ist, limsez)
    End If
    If Me.m_ddat Then
      ' The data offset adds two dimension-text heights to m, as in DisegnaElemento.
      Me.LimitiDati(dis, tr_rf, ist, limsez, m + 2.0F * stileq.Testo.Altezza)
    End If
    Return limsez
  End Function

#Region " CadElemento "

  Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
    '
    Dim q As G2dRett = Ingombro()
    '
    Dim p As New G2dPoligono(m_v.Length)
    Dim i As Integer
    ' The outline is taken from the working vertices, so a preview shape is what gets drawn.
    For i = 0 To m_v.Length - 1
      p.Vertice(i) = m_v(i)
    Next
    '
    Dim m = 0.5 * (q.Base + q.Altezza) / 8
    If m <= 0 Then
      ' A degenerate extent skips all drawing, including the polygon already built.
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
      ' The getto is issued before the section outline and dimensions.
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
      Cad.DisegnaQuota(dis, m_v(1), m_v(4), m_v(1).Traslato(m, 0), vl, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, stileq, opzd)
      stileq.DisegnaSoloTesto = True
      d = m_v(4).x - m_v(5).x
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Cad.DisegnaQuota(dis, m_v(5), m_v(4), m_v(4), vl, Cad.TipoQuota.Allineata, G2d.Allineamento.SottoCentro, tr_rf, tr_fd, Color.Black, stileq, opzd)
      d = m_v(0).y - m_v(7).y
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Cad.DisegnaQuota(dis, m_v(7), m_v(0), m_v(0), vl, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, stileq, opzd)
      d = m_v(7).y - m_v(6).y
      vl = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      stileq.DisegnaSoloTesto = False
      Cad.DisegnaQuota(dis, m_v(6), m_v(7), m_v(7), vl, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, stileq, opzd)
    End If
    If Me.m_ddat Then
      ' The data block offset here matches the one given to LimitiDati.
      Me.EseguiDisegnoDati(dis, tr_rf, tr_fd, ist, opzd, m + 2.0F * stileq.Testo.Altezza)
    End If
  End Sub

  Public Overrides Function Clone() As CadElemento
    ' The constructor reloads m_v from Vertice(0, i), so the clone holds only committed vertices.
    Return New PrxSezTSimmetrica(m_db, m_psez, m_dquo, m_ddat, m_dgc)
  End Function

#End Region

End Class
