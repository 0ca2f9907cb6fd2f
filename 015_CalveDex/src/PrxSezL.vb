' Edits and draws a six-vertex section outline. PcImposta rounds the point, SpostaVertice updates
' the working array m_v, and ControllaVertici checks it against the stored vertices. A definitive
' call then either commits m_v or reloads it. There is no symmetry: a move pulls only the two
' adjacent vertices, and Limiti and DisegnaElemento must list the same four dimensions.
Imports MideVan

'''<summary> Elemento definito nel sistema di riferimento finale: descrive una sezione generica </summary>
Friend Class PrxSezL
  Inherits PrxSezione

  ''' <summary>
  ''' Working copy of the six vertices. The constructor loads it from the stored ones, and it is
  ''' reloaded after a rejected definitive move.
  ''' </summary>
  Private m_v(5) As G2dPunto

  Friend Sub New(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal dquo As Boolean, ByVal ddat As Boolean, ByVal dgc As Boolean)
    MyBase.New(db, psez, dquo, ddat, dgc)

    'Inizializza la sezione
    For i As Integer = 0 To m_v.Length - 1
      m_v(i) = Vertice(0, i)
    Next
  End Sub
  ''' <summary>
  ''' Moves vertex i and copies one coordinate onto each neighbour so edges keep alternating
  ''' horizontal and vertical: 0-1, 2-3 and 4-5 share y, while 1-2, 3-4 and 5-0 share x. Example:
  ''' moving vertex 2 to (5, 8) sets m_v(1).x = 5 and m_v(3).y = 8 and leaves the others alone.
  ''' </summary>
  Private Function SpostaVertice(ByVal i As Integer, ByVal p As G2dPunto) As Boolean

    Select Case i
      Case 0
        m_v(0) = p
        m_v(1).y = m_v(0).y
        m_v(5).x = m_v(0).x
      Case 1
        m_v(1) = p
        m_v(0).y = m_v(1).y
        m_v(2).x = m_v(1).x
      Case 2
        m_v(2) = p
        m_v(1).x = m_v(2).x
        m_v(3).y = m_v(2).y
      Case 3
        m_v(3) = p
        m_v(2).y = m_v(3).y
        m_v(4).x = m_v(3).x
      Case 4
        m_v(4) = p
        m_v(3).x = m_v(4).x
        m_v(5).y = m_v(4).y
      Case 5
        m_v(5) = p
        m_v(0).x = m_v(5).x
        m_v(4).y = m_v(5).y
      Case Else
        ' Indices outside 0 to 5 change nothing and return False, so PcImposta skips validation.
        Return False
    End Select

    Return True

  End Function
  ''' <summary>
  ''' Each working vertex is bounded by stored, not working, coordinates of other vertices, so a
  ''' move is judged against the shape before it. All six vertices are checked, and any failure
  ''' makes the result False. Example: P0 must stay strictly left of stored vertex 1 and not below
  ''' stored vertex 2.
  ''' </summary>
  Private Function ControllaVertici() As Boolean
    Dim Res As Boolean

    Res = True
    ' P0 
    If m_v(0).x >= Vertice(0, 1).x Then
      Res = False
    ElseIf m_v(0).y < Vertice(0, 2).y Then
      Res = False
    End If
    ' P1 
    If m_v(1).x <= Vertice(0, 0).x Then
      Res = False
    ElseIf m_v(1).y < Vertice(0, 2).y Then
      Res = False
    End If
    ' P2 
    If m_v(2).x <= Vertice(0, 0).x Then
      Res = False
    ElseIf m_v(2).x > Vertice(0, 3).x Then
      Res = False
    ElseIf m_v(2).y > Vertice(0, 1).y Then
      Res = False
    ElseIf m_v(2).y <= Vertice(0, 4).y Then
      Res = False
    End If
    ' P3 
    If m_v(3).x < Vertice(0, 2).x Then
      Res = False
    ElseIf m_v(3).y > Vertice(0, 1).y Then
      Res = False
    ElseIf m_v(3).y <= Vertice(0, 4).y Then
      Res = False
    End If
    ' P4 
    If m_v(4).x < Vertice(0, 2).x Then
      Res = False
    ElseIf m_v(4).y >= Vertice(0, 2).y Then
      Res = False
    End If
    ' P5 
    If m_v(5).x >= Vertice(0, 2).x Then
      Res = False
    ElseIf m_v(5).y >= Vertice(0, 2).y Then
      Res = False
    End If

    Return Res

  End Function

#Region " ElementoBase "
  Public Overrides ReadOnly Property PcNum() As Integer
    Get
      Return m_v.Length
    End Get
  End Property
  ''' <summary>
  ''' Returns the stored vertex, so an uncommitted edit in m_v is not visible here.
  ''' </summary>
  Default Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto
    Get
      Return Vertice(0, i)
    End Get
  End Property
  ''' <summary>
  ''' With pdef False, even an invalid edit stays in m_v for preview and the result only reports
  ''' validity. With pdef True, a valid shape is stored and an invalid one is discarded by reloading
  ''' m_v.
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
        ' Commits all six vertices, so later checks use the new shape as their bounds.
        ImpostaVertici(0, m_v)
      Else
        ' Ripristina la situazione corrente
        For j As Integer = 0 To m_v.Length - 1
          ' Rolls back every vertex, including the neighbours SpostaVertice changed.
          m_v(j) = Vertice(0, j)
        Next
      End If
    End If

    Return ok

  End Function
  Public Overrides ReadOnly Property PmNum() As Integer
    Get
      Return m_v.Length
    End Get
  End Property
  Public Overrides ReadOnly Property PmVal(ByVal i As Integer) As G2dPunto
    Get
      ' Midpoint of edge i, where the last index wraps to vertex 0. Example: i = 5 gives the
      ' midpoint of vertices 5 and 0.
      If i + 1 <= Me.PmNum - 1 Then
        Return G2d.PuntoMedio(Vertice(0, i), Vertice(0, i + 1), 0.5)
      Else
        Return G2d.PuntoMedio(Vertice(0, i), Vertice(0, 0), 0.5)
      End If
    End Get
  End Property
#End Region

  ''' <summary>
  ''' Grows the transformed bounding box by the four dimensions drawn in DisegnaElemento, then by
  ''' LimitiGetto and LimitiDati when enabled. dp serves only the degenerate-box test here. The data
  ''' margin is two text heights, matching DisegnaElemento.
  ''' </summary>
  Public Overrides Function Limiti(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal ist As CadInsStili) As G2dRett
    Dim dp As Double
    Dim Lim As G2dRett
    Dim ls As CadStileQuota
    Dim d As Double

    Lim = Me.Ingombro()
    dp = 0.5 * (Lim.Base + Lim.Altezza) / 8
    If dp <= 0 Then Return G2dRett.Nullo

    ' Definizione degli stili di quotatura
    ls = New CadStileQuota()
    CadImpostaStileQuota(ls)

    ' Definisce gli extents geometrici
    Lim.Trasforma(tr_rf)
    Limiti = Lim

    ' Definisce gli extents dei dati
    If m_dquo Then
      ' Quota larghezza
      d = m_v(4).x - m_v(5).x
      ' Width is x4 - x5, placed on vertex 4 below the line. Each of these four calls must stay in
      ' step with its counterpart in DisegnaElemento.
      Lim = Cad.LimitiQuota(dis, m_v(5), m_v(4), m_v(4), Cad.TipoQuota.Allineata, G2d.Allineamento.SottoCentro, g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero), tr_rf, ls)
      Limiti.Includi(Lim.PMin)
      Limiti.Includi(Lim.PMax)
      ' Quota altezza complessiva
      d = m_v(0).y - m_v(5).y
      Lim = Cad.LimitiQuota(dis, m_v(5), m_v(0), m_v(0), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero), tr_rf, ls)
      Limiti.Includi(Lim.PMin)
      Limiti.Includi(Lim.PMax)
      ' Quota altezza alla congiunzione altezza-larghezza
      d = m_v(1).x - m_v(0).x
      Lim = Cad.LimitiQuota(dis, m_v(0), m_v(1), m_v(1), Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero), tr_rf, ls)
      Limiti.Includi(Lim.PMin)
      Limiti.Includi(Lim.PMax)
      ' Quota spessore 
      d = m_v(3).y - m_v(4).y
      Lim = Cad.LimitiQuota(dis, m_v(4), m_v(3), m_v(3), Cad.TipoQuota.Verticale, G2d.Allineamento.SottoCentro, g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero), tr_rf, ls)
      Limiti.Includi(Lim.PMin)
      Limiti.Includi(Lim.PMax)
    End If

    ' Estende con il getto
    If m_dgc Then Me.LimitiGetto(dis, tr_rf, ist, Limiti)

    ' Estende con i dati
    If m_ddat Then Me.LimitiDati(dis, tr_rf, ist, Limiti, (2) * ls.Testo.Altezza)

  End Function

  ''' <summary>
  ''' Draws m_v, so uncommitted edits show. EseguiDisegnoGetto runs first when m_dgc is set, then
  ''' the hatched polygon is drawn. The four dimensions follow when m_dquo is set, and the data
  ''' block, two text heights away, when m_ddat is set.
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
    ' A degenerate bounding box draws nothing, just as Limiti returns a null extent.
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
      ' Quota larghezza
      d = m_v(4).x - m_v(5).x
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Cad.DisegnaQuota(dis, m_v(5), m_v(4), m_v(4), testo, Cad.TipoQuota.Allineata, G2d.Allineamento.SottoCentro, tr_rf, tr_fd, Color.Black, ls, opzd)
      ' Quota altezza complessiva
      d = m_v(0).y - m_v(5).y
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Cad.DisegnaQuota(dis, m_v(5), m_v(0), m_v(0), testo, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, ls, opzd)
      ' Quota altezza alla congiunzione altezza-larghezza
      d = m_v(1).x - m_v(0).x
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Cad.DisegnaQuota(dis, m_v(0), m_v(1), m_v(1), testo, Cad.TipoQuota.Allineata, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, ls, opzd)
      ' Quota spessore 
      d = m_v(3).y - m_v(4).y
      testo = g_dp.UnitaMisura.TestoNumero(d, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
      Cad.DisegnaQuota(dis, m_v(4), m_v(3), m_v(3), testo, Cad.TipoQuota.Verticale, G2d.Allineamento.SottoCentro, tr_rf, tr_fd, Color.Black, ls, opzd)
    End If

    ' Disegna i dati
    If m_ddat Then Me.EseguiDisegnoDati(dis, tr_rf, tr_fd, ist, opzd, 2 * ls.Testo.Altezza)

  End Sub

  ''' <summary>
  ''' The new element's constructor reloads m_v from the stored vertices, so an uncommitted edit is
  ''' not copied.
  ''' </summary>
  Public Overrides Function Clone() As CadElemento
    Return New PrxSezL(m_db, m_psez, m_dquo, m_ddat, m_dgc)

  End Function

End Class
