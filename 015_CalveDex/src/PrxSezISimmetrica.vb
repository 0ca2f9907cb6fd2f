' Edits and draws a twelve-vertex section outline kept symmetric about a vertical axis through the
' midpoint of stored vertices 0 and 1. PcImposta drives every vertex move. SpostaVertice updates
' the working array m_v, pulling neighbours and the mirrored partner along, and ControllaVertici
' then tests the result against the stored vertices. Only a definitive call commits or rolls back
' the edit. Limiti and DisegnaElemento both read m_v and must list the same eight dimensions with
' the same arguments, so the computed extents cover what is drawn.
Imports MideVan

'''<summary> Elemento definito nel sistema di riferimento finale: descrive una sezione generica </summary>
Friend Class PrxSezISimmetrica
  Inherits PrxSezione

  ''' <summary>
  ''' The twelve outline vertices in polygon order. PcNum, PmNum and the drawn polygon all take
  ''' their count from this array's length, so resizing it changes all three.
  ''' </summary>
  Private m_v(11) As G2dPunto

  Friend Sub New(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal dquo As Boolean, ByVal ddat As Boolean, ByVal dgc As Boolean)
    MyBase.New(db, psez, dquo, ddat, dgc)

    'Inizializza la sezione
    For i As Integer = 0 To m_v.Length - 1
      ' m_v is the working copy edited while dragging. Vertice(0, i) holds the stored vertices it
      ' starts from and is reloaded from.
      m_v(i) = Vertice(0, i)
    Next
  End Sub
  ''' <summary>
  ''' Moves vertex i to p and copies the moved coordinates onto adjacent vertices so their shared
  ''' edges stay horizontal or vertical. It also keeps each mirrored pair (0-1, 2-11, 3-10, 4-9,
  ''' 5-8, 6-7) symmetric about x = ax2. Example: with stored x0 = -10 and x1 = 10, ax2 = 0, and
  ''' moving vertex 0 to (-12, 50) gives m_v(1) = (12, 50), m_v(2).x = 12 and m_v(11).x = -12. It
  ''' never validates; ControllaVertici does that afterwards.
  ''' </summary>
  Private Function SpostaVertice(ByVal i As Integer, ByVal p As G2dPunto) As Boolean
    ' The axis is taken from the stored vertices, not m_v, so it stays put across successive
    ' unsaved moves. Because committed moves of 0 and 1 are symmetric, they leave the axis
    ' unchanged anyway.
    Dim ax2 As Double = 0.5 * (Vertice(0, 0).x + Vertice(0, 1).x)

    Select Case i
      Case 0
        m_v(0) = p
        m_v(1).x = ax2 + (ax2 - m_v(0).x)
        m_v(1).y = m_v(0).y
        m_v(2).x = m_v(1).x
        m_v(11).x = m_v(0).x
      Case 1
        m_v(1) = p
        m_v(0).x = ax2 - (m_v(1).x - ax2)
        m_v(0).y = m_v(1).y
        m_v(11).x = m_v(0).x
        m_v(2).x = m_v(1).x
      Case 2
        m_v(2) = p
        m_v(1).x = m_v(2).x
        m_v(0).x = ax2 - (m_v(2).x - ax2)
        m_v(11).x = m_v(0).x
        m_v(11).y = m_v(2).y
      Case 3
        m_v(3) = p
        m_v(4).x = m_v(3).x
        m_v(9).x = ax2 - (m_v(4).x - ax2)
        m_v(10).x = m_v(9).x
        m_v(10).y = m_v(3).y
      Case 4
        m_v(4) = p
        m_v(3).x = m_v(4).x
        m_v(9).x = ax2 - (m_v(4).x - ax2)
        m_v(9).y = m_v(4).y
        m_v(10).x = m_v(9).x
      Case 5
        m_v(5) = p
        m_v(6).x = m_v(5).x
        m_v(7).x = ax2 - (m_v(5).x - ax2)
        m_v(8).x = m_v(7).x
        m_v(8).y = m_v(5).y
      Case 6
        m_v(6) = p
        m_v(7).x = ax2 - (m_v(6).x - ax2)
        m_v(7).y = m_v(6).y
        m_v(8).x = m_v(7).x
        m_v(5).x = m_v(6).x
      Case 7
        m_v(7) = p
        m_v(6).x = ax2 - (m_v(7).x - ax2)
        m_v(6).y = m_v(7).y
        m_v(5).x = m_v(6).x
        m_v(8).x = m_v(7).x
      Case 8
        m_v(8) = p
        m_v(7).x = m_v(8).x
        m_v(6).x = ax2 - (m_v(8).x - ax2)
        m_v(5).x = m_v(6).x
        m_v(5).y = m_v(8).y
      Case 9
        m_v(9) = p
        m_v(10).x = m_v(9).x
        m_v(4).x = ax2 - (m_v(9).x - ax2)
        m_v(4).y = m_v(9).y
        m_v(3).x = m_v(4).x
      Case 10
        m_v(10) = p
        m_v(9).x = m_v(10).x
        m_v(4).x = ax2 - (m_v(9).x - ax2)
        m_v(3).x = m_v(4).x
        m_v(3).y = m_v(10).y
      Case 11
        m_v(11) = p
        m_v(0).x = m_v(11).x
        m_v(1).x = ax2 - (m_v(11).x - ax2)
        m_v(2).x = m_v(1).x
        m_v(2).y = m_v(11).y
      ' An index outside 0 to 11 leaves m_v untouched and returns False, which PcImposta passes
      ' straight back without running the checks.
      Case Else
        Return False
    End Select

    Return True

  End Function
  ''' <summary>
  ''' Returns True only if every working vertex passes its bounds. Each bound is a stored coordinate
  ''' of another vertex, never one from m_v, so a move is judged against the shape as it was before
  ''' the move. All twelve vertices are tested, including those SpostaVertice moved along with the
  ''' edited one.
  ''' </summary>
  Private Function ControllaVertici() As Boolean
    Dim Res As Boolean
    ' Same axis as in SpostaVertice. It is used below only for vertices 3, 4, 9 and 10.
    Dim ax2 As Double = 0.5 * (Vertice(0, 0).x + Vertice(0, 1).x)

    ' Res only ever goes from True to False. Within one vertex the ElseIf chain stops at the first
    ' failed test, but later vertices are still tested and the final result is unaffected.
    Res = True
    ' P0 
    If m_v(0).x > Vertice(0, 10).x Then
      Res = False
    ElseIf m_v(0).y <= Vertice(0, 11).y Then
      Res = False
    End If
    ' P1 
    If m_v(1).x < Vertice(0, 3).x Then
      Res = False
    ElseIf m_v(1).y <= Vertice(0, 2).y Then
      Res = False
    End If
    ' P2 
    If m_v(2).x < Vertice(0, 3).x Then
      Res = False
    ElseIf m_v(2).y >= Vertice(0, 1).y Then
      Res = False
    ElseIf m_v(2).y < Vertice(0, 3).y Then
      Res = False
    End If
    ' P3 
    If m_v(3).x > Vertice(0, 2).x Then
      Res = False
    ElseIf m_v(3).x > Vertice(0, 5).x Then
      Res = False
    ElseIf m_v(3).x <= ax2 Then
      ' P3 and P4 must stay strictly right of the axis, and P9 and P10 strictly left (the >= ax2
      ' tests below), so no mirrored pair can meet or cross it. Example: with ax2 = 0, a P3 at x =
      ' 0 is rejected.
      Res = False
    ElseIf m_v(3).y > Vertice(0, 2).y Then
      Res = False
    ElseIf m_v(3).y <= Vertice(0, 4).y Then
      Res = False
    End If
    ' P4 
    If m_v(4).x > Vertice(0, 2).x Then
      Res = False
    ElseIf m_v(4).x > Vertice(0, 5).x Then
      Res = False
    ElseIf m_v(4).x <= ax2 Then
      Res = False
    ElseIf m_v(4).y >= Vertice(0, 3).y Then
      Res = False
    ElseIf m_v(4).y < Vertice(0, 5).y Then
      Res = False
    End If
    ' P5 
    If m_v(5).x < Vertice(0, 4).x Then
      Res = False
    ElseIf m_v(5).y <= Vertice(0, 6).y Then
      Res = False
    ElseIf m_v(5).y > Vertice(0, 4).y Then
      Res = False
    End If
    ' P6 
    If m_v(6).x < Vertice(0, 4).x Then
      Res = False
    ElseIf m_v(6).y >= Vertice(0, 5).y Then
      Res = False
    End If
    ' P7 
    If m_v(7).x > Vertice(0, 9).x Then
      Res = False
    ElseIf m_v(7).y >= Vertice(0, 8).y Then
      Res = False
    End If
    ' P8 
    If m_v(8).x > Vertice(0, 9).x Then
      Res = False
    ElseIf m_v(8).y <= Vertice(0, 7).y Then
      Res = False
    ElseIf m_v(8).y > Vertice(0, 9).y Then
      Res = False
    End If
    ' P9 
    If m_v(9).x < Vertice(0, 11).x Then
      Res = False
    ElseIf m_v(9).x < Vertice(0, 8).x Then
      Res = False
    ElseIf m_v(9).x >= ax2 Then
      Res = False
    ElseIf m_v(9).y >= Vertice(0, 10).y Then
      Res = False
    ElseIf m_v(9).y < Vertice(0, 8).y Then
      Res = False
    End If
    ' P10 
    If m_v(10).x < Vertice(0, 11).x Then
      Res = False
    ElseIf m_v(10).x < Vertice(0, 8).x Then
      Res = False
    ElseIf m_v(10).x >= ax2 Then
      Res = False
    ElseIf m_v(10).y > Vertice(0, 11).y Then
      Res = False
    ElseIf m_v(10).y <= Vertice(0, 9).y Then
      Res = False
    End If
    ' P11 
    If m_v(11).x > Vertice(0, 10).x Then
      Res = False
    ElseIf m_v(11).y >= Vertice(0, 0).y Then
      Res = False
    ElseIf m_v(11).y < Vertice(0, 10).y Then
      Res = False
    End If

    Return Res

  End Function

#Region " ElementoBase "
  ''' <summary>
  ''' One control point per entry of m_v, twelve in all.
  ''' </summary>
  Public Overrides ReadOnly Property PcNum() As Integer
    Get
      Return m_v.Length
    End Get
  End Property
  ''' <summary>
  ''' Reads the stored vertex, not m_v. While an unsaved move is pending, callers therefore see the
  ''' committed position even though DisegnaElemento draws the working one.
  ''' </summary>
  Default Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
    Get
      Return Vertice(0, i)
    End Get
  End Property
  ''' <summary>
  ''' Rounds pc with Arrotondato(2), moves the vertex in m_v and validates. With pdef False the edit
  ''' stays in m_v even when invalid, so it can be drawn as a preview, and the result only reports
  ''' validity. With pdef True a valid shape is stored, and an invalid one is discarded by reloading
  ''' m_v, so this method never stores a shape ControllaVertici rejected.
  ''' </summary>
  Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean
    Dim AncoraOk As Boolean
    Dim ok As Boolean

    'Sposta il vertice
    AncoraOk = SpostaVertice(i, pc.Arrotondato(2))
    If Not AncoraOk Then Return False

    ' Controlla le descrizioni di sezione
    ok = ControllaVertici()

    ' Imposta i vertici se definitivi
    If pdef Then
      If ok Then
        ' Commits the whole array at once, so the next ax2 and every ControllaVertici bound are
        ' taken from the new shape.
        ImpostaVertici(0, m_v)
      Else
        ' Ripristina la situazione corrente
        For j As Integer = 0 To m_v.Length - 1
          ' Rolls back every vertex, including those SpostaVertice pulled along with vertex i.
          m_v(j) = Vertice(0, j)
        Next
      End If
    End If

    Return ok

  End Function
  ''' <summary>
  ''' One midpoint per edge; the outline is closed, so it has as many edges as vertices.
  ''' </summary>
  Public Overrides ReadOnly Property PmNum() As Integer
    Get
      Return m_v.Length
    End Get
  End Property
  ''' <summary>
  ''' Midpoint of edge i to i+1 of the stored outline. The last edge closes back to vertex 0.
  ''' </summary>
  Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
    Get
      ' Example: i = 11 fails 12 <= 11, so the midpoint of vertices 11 and 0 is returned.
      If i + 1 <= Me.PmNum - 1 Then
        Return G2d.PuntoMedio(Vertice(0, i), Vertice(0, i + 1), 0.5)
      Else
        Return G2d.PuntoMedio(Vertice(0, i), Vertice(0, 0), 0.5)
      End If
    End Get
  End Property
#End Region

  ''' <summary>
  ''' Returns the extent of everything DisegnaElemento draws. It starts from the transformed
  ''' bounding box and grows it by each dimension, then by LimitiGetto and LimitiDati when enabled.
  ''' The data margin is dp plus two text heights, matching DisegnaElemento. Every dimension here
  ''' must match the drawn one in points, location, type, alignment and text, or drawn parts can
  ''' fall outside the limits.
  ''' </summary>
  Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
    Dim dp As Double
    Dim Lim As G2dRett
    Dim ls As CadStileQuota
    Dim d As Double
    Dim testo As String

    Lim = Me.Ingombro()
    ' dp is an eighth of the average of width and height, and it offsets some dimensions and the
    ' data block. Example: a 40 by 80 box gives dp = 0.5 * 120 / 8 = 7.5.
    dp = 0.5 * (Lim.Base + Lim.Altezza) / 8
    ' A box whose width plus height is zero or less yields a null extent; DisegnaElemento draws
    ' nothing in the same case.
    If dp <= 0 Then Return G2dRett.Nullo

    ' Definizione degli stili di quotatura
    ls = New CadStileQuota()
    CadImpostaStileQuota(ls)

    ' Definisce gli extents geometrici
    Lim.Trasforma(tr_rf)
    ' The function result starts as the geometry box in the target frame, and each Includi below
    ' grows it.
    Limiti = Lim

    ' Definisce gli extents dei dati
    If m_dquo Then
      ' Quota B1
      d = m_v(1).x - m_v(0).x
      ' Formatted as a length with the default number options, exactly as in DisegnaElemento, so
      ' both compute with the same text.
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Lim = Cad.LimitiQuota(dis, m_v(0), m_v(1), m_v(0), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, testo, tr_rf, ls)
      Limiti.Includi(Lim.PMin)
      Limiti.Includi(Lim.PMax)
      ' Quota H (spessore del flange)
      d = m_v(1).y - m_v(6).y
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      ' DisegnaSoloTesto is cleared only for the dimensions on vertex pairs 1-6, 8-9, 10-11 and
      ' 3-10, and set back to True after each. Every later untoggled dimension therefore uses True
      ' whatever CadImpostaStileQuota set, and DisegnaElemento toggles it identically.
      ls.DisegnaSoloTesto = False
      Lim = Cad.LimitiQuota(dis, m_v(1), m_v(6), m_v(1).Traslato(dp, 0), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, testo, tr_rf, ls)
      ls.DisegnaSoloTesto = True
      Limiti.Includi(Lim.PMin)
      Limiti.Includi(Lim.PMax)
      ' Quota B3
      d = m_v(6).x - m_v(7).x
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Lim = Cad.LimitiQuota(dis, m_v(6), m_v(7), m_v(6), Cad.TipoQuota.Allineata, G2d.Allineamento.SottoCentro, testo, tr_rf, ls)
      Limiti.Includi(Lim.PMin)
      Limiti.Includi(Lim.PMax)
      ' Quota H2
      d = m_v(8).y - m_v(7).y
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Lim = Cad.LimitiQuota(dis, m_v(7), m_v(8), m_v(8), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, testo, tr_rf, ls)
      Limiti.Includi(Lim.PMin)
      Limiti.Includi(Lim.PMax)
      ' Quota H (spessore della suola)
      d = m_v(9).y - m_v(8).y
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      ls.DisegnaSoloTesto = False
      Lim = Cad.LimitiQuota(dis, m_v(8), m_v(9), m_v(8), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, testo, tr_rf, ls)
      ls.DisegnaSoloTesto = True
      Limiti.Includi(Lim.PMin)
      Limiti.Includi(Lim.PMax)
      ' Quota L (lunghezza suola)
      d = m_v(11).y - m_v(10).y
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      ls.DisegnaSoloTesto = False
      Lim = Cad.LimitiQuota(dis, m_v(10), m_v(11), m_v(11), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, testo, tr_rf, ls)
      ls.DisegnaSoloTesto = True
      Limiti.Includi(Lim.PMin)
      Limiti.Includi(Lim.PMax)
      ' Quota H3
      d = m_v(0).y - m_v(11).y
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Lim = Cad.LimitiQuota(dis, m_v(11), m_v(0), m_v(0), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, testo, tr_rf, ls)
      Limiti.Includi(Lim.PMin)
      Limiti.Includi(Lim.PMax)
      ' Quota B2
      d = m_v(3).x - m_v(10).x
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      ls.DisegnaSoloTesto = False
      Lim = Cad.LimitiQuota(dis, m_v(3), m_v(10), m_v(3).Traslato(0, -dp), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, testo, tr_rf, ls)
      ls.DisegnaSoloTesto = True
      Limiti.Includi(Lim.PMin)
      Limiti.Includi(Lim.PMax)
    End If

    ' Estende con il getto
    If m_dgc Then Me.LimitiGetto(dis, tr_rf, ist, Limiti)

    ' Estende con i dati
    If m_ddat Then Me.LimitiDati(dis, tr_rf, ist, Limiti, dp + 2 * ls.Testo.Altezza)

  End Function

  ''' <summary>
  ''' Draws m_v, so an unsaved preview from PcImposta appears. EseguiDisegnoGetto runs first when
  ''' m_dgc is set, so the hatched polygon lies over it. The dimensions follow when m_dquo is set,
  ''' and the data block comes last when m_ddat is set, offset by dp plus two text heights as in
  ''' Limiti.
  ''' </summary>
  Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)
    Dim dp As Double
    Dim Lim As G2dRett
    Dim g As G2dPoligono
    Dim ls As CadStileQuota
    Dim rs As CadStileRetino
    Dim ts As CadStileTratto
    Dim d As Double
    Dim testo As String

    Lim = Me.Ingombro()
    g = New G2dPoligono(m_v.Length)
    For i As Integer = 0 To m_v.Length - 1
      g.Vertice(i) = m_v(i)
    Next
    dp = 0.5 * (Lim.Base + Lim.Altezza) / 8
    ' Same degenerate-box exit as Limiti, taken before any style or geometry is drawn.
    If dp <= 0 Then Return

    ' Definizione degli stili della sezione
    ts = New CadStileTratto
    CadImpostaStileTratto(ts)
    rs = New CadStileRetino
    CadImpostaStileRetinoSezione(rs)

    ' Definizione degli stili di quotatura
    ls = New CadStileQuota()
    CadImpostaStileQuota(ls)

    ' Disegna il getto
    If m_dgc Then Me.EseguiDisegnoGetto(dis, tr_rf, tr_fd, ist, opzd)

    ' Disegna la geometria
    Cad.DisegnaPoligono(dis, g, tr_rf, tr_fd, Color.Black, ts, rs, opzd)

    ' Disegna le quote
    If m_dquo Then
      ' Quota B1
      d = m_v(1).x - m_v(0).x
      ' B1 is x1 - x0. In the SpostaVertice example (x0 = -12, x1 = 12) this gives 24, formatted
      ' by UnitaMisura.
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Cad.DisegnaQuota(dis, m_v(0), m_v(1), m_v(0), testo, Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, ls, opzd)
      ' Quota H (spessore del flange)
      d = m_v(1).y - m_v(6).y
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      ls.DisegnaSoloTesto = False
      Cad.DisegnaQuota(dis, m_v(1), m_v(6), m_v(1).Traslato(dp, 0), testo, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, ls, opzd)
      ls.DisegnaSoloTesto = True
      ' Quota B3
      d = m_v(6).x - m_v(7).x
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Cad.DisegnaQuota(dis, m_v(6), m_v(7), m_v(6), testo, Cad.TipoQuota.Allineata, G2d.Allineamento.SottoCentro, tr_rf, tr_fd, Color.Black, ls, opzd)
      ' Quota H2
      d = m_v(8).y - m_v(7).y
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Cad.DisegnaQuota(dis, m_v(7), m_v(8), m_v(8), testo, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, ls, opzd)
      ' Quota H (spessore della suola)
      d = m_v(9).y - m_v(8).y
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      ls.DisegnaSoloTesto = False
      Cad.DisegnaQuota(dis, m_v(8), m_v(9), m_v(8), testo, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, ls, opzd)
      ls.DisegnaSoloTesto = True
      ' Quota L (lunghezza suola)
      d = m_v(11).y - m_v(10).y
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      ls.DisegnaSoloTesto = False
      Cad.DisegnaQuota(dis, m_v(10), m_v(11), m_v(11), testo, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, ls, opzd)
      ls.DisegnaSoloTesto = True
      ' Quota H3
      d = m_v(0).y - m_v(11).y
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Cad.DisegnaQuota(dis, m_v(11), m_v(0), m_v(0), testo, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, ls, opzd)
      ' Quota B2
      d = m_v(3).x - m_v(10).x
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      ls.DisegnaSoloTesto = False
      Cad.DisegnaQuota(dis, m_v(3), m_v(10), m_v(3).Traslato(0, -dp), testo, Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, ls, opzd)
      ls.DisegnaSoloTesto = True
    End If

    ' Disegna i dati
    If m_ddat Then Me.EseguiDisegnoDati(dis, tr_rf, tr_fd, ist, opzd, dp + 2 * ls.Testo.Altezza)

  End Sub

  ''' <summary>
  ''' Builds a new element from the same database, section index and flags. Its constructor reloads
  ''' m_v from the stored vertices, so an uncommitted edit is not carried over.
  ''' </summary>
  Public Overrides Function Clone() As CadElemento
    Return New PrxSezISimmetrica(m_db, m_psez, m_dquo, m_ddat, m_dgc)

  End Function

End Class
