' Models an editable rectangular section whose four corners are buffered in m_v, loaded in the
' constructor from the base-class vertices of contour 0. Moving a control point goes through
' SpostaVertice, which drags the two neighbouring corners so the shape stays axis-aligned.
' ControllaVertici then checks the buffer against the stored vertices, and PcImposta either
' commits the buffer with ImpostaVertici or reloads it. Limiti and DisegnaElemento use the buffer
' for the outline and dimensions, and add casting and data parts when the flags m_dgc and m_ddat
' are set.
Imports MideVan

Friend Class PrxSezRettangolare

    Inherits PrxSezione

    ''' <summary>
    ''' Working copy of the four corners. Corners 0 and 1 share y and corners 0 and 3 share x; 0 and
    ''' 1 have the larger y, and 0 and 3 the smaller x. This buffer can differ from the stored
    ''' vertices until PcImposta commits it.
    ''' </summary>
    Private m_v() As G2dPunto
    Friend Sub New(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal dquo As Boolean, ByVal ddat As Boolean, ByVal dgc As Boolean)

        MyBase.New(db, psez, dquo, ddat, dgc)

        ' ReDim m_v(3) gives four slots, indices 0 to 3.
        ReDim m_v(3)
        For j As Integer = 0 To m_v.Length - 1

            m_v(j) = Vertice(0, j)

        Next

    End Sub

    ''' <summary>
    ''' Sposta il vertice i
    ''' </summary>
    ''' <param name="i"></param>
    ''' <param name="p"></param>
    ''' <returns>True se operazione non provoca auto intersezione</returns>
    Private Function SpostaVertice(ByVal i As Integer, ByVal p As G2dPunto) As Boolean

        ' Each corner moves one neighbour along y and the other along x, so the figure stays
        ' axis-aligned; indices outside 0 to 3 leave m_v untouched and return False.
        Select Case i

            Case 0 : m_v(0) = p : m_v(1).y = m_v(0).y : m_v(3).x = m_v(0).x
            Case 1 : m_v(1) = p : m_v(0).y = m_v(1).y : m_v(2).x = m_v(1).x
            Case 2 : m_v(2) = p : m_v(3).y = m_v(2).y : m_v(1).x = m_v(2).x
            Case 3 : m_v(3) = p : m_v(2).y = m_v(3).y : m_v(0).x = m_v(3).x
            Case Else : Return False

        End Select

        Return True

    End Function

    ''' <summary>
    ''' Controlla validità vertici; assume vertice non invalida se stesso
    ''' </summary>
    ''' <returns>True se vertici validi</returns>
    Private Function ControllaVertici() As Boolean

        Dim valido As Boolean = True

        ' Each buffered corner is compared only with the stored opposite corner (0 with 2, 1 with
        ' 3), so the rectangle must not flip or collapse. Example: stored
        ' (0,10),(20,10),(20,0),(0,0); moving corner 0 to (25,12) gives 25 >= 20, which is
        ' invalid.
        If m_v(0).x >= Vertice(0, 2).x Then : valido = False
        ElseIf m_v(0).y <= Vertice(0, 2).y Then : valido = False
        End If

        If m_v(1).x <= Vertice(0, 3).x Then : valido = False
        ElseIf m_v(1).y <= Vertice(0, 3).y Then : valido = False
        End If

        If m_v(2).x <= Vertice(0, 0).x Then : valido = False
        ElseIf m_v(2).y >= Vertice(0, 0).y Then : valido = False
        End If

        If m_v(3).x >= Vertice(0, 1).x Then : valido = False
        ElseIf m_v(3).y >= Vertice(0, 1).y Then : valido = False
        End If


        Return valido

    End Function

    ''' <summary>
    ''' Numero punti di controllo
    ''' </summary>
    Public Overrides ReadOnly Property PcNum() As Integer

        Get

            Return m_v.Length

        End Get

    End Property

    ''' <summary>
    ''' Punto di controllo
    ''' </summary>
    ''' <param name="i"></param>
    Public Overrides ReadOnly Property PcVal(ByVal i As Integer) As G2dPunto

        Get

            ' Reads the stored vertex, not m_v, so the value does not reflect an edit that was
            ' rejected or not yet committed.
            Return Vertice(0, i)

        End Get

    End Property

    ''' <summary>
    ''' Imposta punto di controllo 
    ''' </summary>
    ''' <param name="i">indice punto da modificare</param>
    ''' <param name="pc">punto pc da sostituire</param>
    ''' <param name="pdef">se True e valori modificati ammissibili, punti di controllo modificati saranno assegnati imponendo default</param>
    ''' <returns>True se i e pc ammissibili</returns>
    Public Overrides Function PcImposta(ByVal i As Integer, ByVal pc As G2dPunto, ByVal pdef As Boolean) As Boolean

        ' The point is passed through Arrotondato(2) before it moves the corner; an index outside
        ' 0 to 3 returns False with m_v unchanged.
        If Not SpostaVertice(i, pc.Arrotondato(2)) Then Return False

        Dim valido As Boolean = ControllaVertici()
        ' With pdef False the buffer keeps the moved corners whether or not they are valid, and
        ' nothing is written to storage.
        If pdef Then
            If valido Then

                Me.ImpostaVertici(0, m_v)

            Else
                ' Invalid result: the buffer is reloaded from the stored vertices, which discards
                ' the move.
                For j As Integer = 0 To m_v.Length - 1
                    m_v(j) = Vertice(0, j)
                Next
            End If
        End If

        Return valido

    End Function

    Public Overrides ReadOnly Property PmNum As Integer
        Get
            Return m_v.Length
        End Get
    End Property

    Public Overrides ReadOnly Property PmVal(i As Integer) As G2dPunto
        Get
            ' Midpoint of edge i; the last index wraps around, so i = 3 gives the midpoint of
            ' corners 3 and 0.
            If i + 1 <= PmNum - 1 Then
                Return G2d.PuntoMedio(Vertice(0, i), Vertice(0, i + 1), 0.5)
            End If
            Return G2d.PuntoMedio(Vertice(0, i), Vertice(0, 0), 0.5)
        End Get
    End Property

    Public Overrides Function Limiti(dis As WGdiDisegnatore, tr_rf As G2dTrasf, ist As CadInsStili) As G2dRett

        Dim ing As G2dRett = Me.Ingombro
        ' Half the sum of base and height; a zero-sized extent returns G2dRett.Nullo before any
        ' style or dimension work.
        Dim rifx As Double = 0.5 * (ing.Base + ing.Altezza)
        If rifx <= 0 Then Return G2dRett.Nullo

        Dim stile_quo As CadStileQuota
        Dim v As G2dRett

        'stile
        stile_quo = New CadStileQuota
        Me.CadImpostaStileQuota(stile_quo)

        ing.Trasforma(tr_rf)

        'passo 1: calcolo limiti
        Dim vlim As G2dRett = ing

        If m_dquo Then

            Dim ml As Double
            Dim ts As String

            ' Width is corner 1 minus corner 0 along x, and height is corner 0 minus corner 3
            ' along y, both taken from the buffer and formatted as lengths.
            ml = m_v(1).x - m_v(0).x
            ts = g_dp.UnitaMisura.TestoNumero(ml, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
            v = Cad.LimitiQuota(dis, m_v(0), m_v(1), m_v(0), Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, ts, tr_rf, stile_quo)
            vlim.Includi(v.PMin) : vlim.Includi(v.PMax)

            ml = m_v(0).y - m_v(3).y
            ts = g_dp.UnitaMisura.TestoNumero(ml, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
            v = Cad.LimitiQuota(dis, m_v(3), m_v(0), m_v(0), Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, ts, tr_rf, stile_quo)
            vlim.Includi(v.PMin) : vlim.Includi(v.PMax)

        End If

        If m_dgc Then

            LimitiGetto(dis, tr_rf, ist, vlim)

        End If

        If m_ddat Then

            ' Data block offset is twice the dimension text height, matching the value passed in
            ' DisegnaElemento.
            LimitiDati(dis, tr_rf, ist, vlim, 2.0F * stile_quo.Testo.Altezza)

        End If

        Return vlim

    End Function

    ''' <summary>
    ''' Disegna elemento
    ''' </summary>
    Protected Overrides Sub DisegnaElemento(ByVal dis As WGdiDisegnatore, ByVal tr_rf As G2dTrasf, ByVal tr_fd As G2dTrasf, ByVal ist As CadInsStili, ByVal opzd As Cad.OpzDisegno)

        Dim ing As G2dRett = Me.Ingombro
        Dim rifx As Double = 0.5 * (ing.Base + ing.Altezza)
        If rifx <= 0 Then Return

        ' The outline is built from m_v, so buffered corners are drawn even before they are
        ' committed.
        Dim pr As New G2dPoligono(m_v.Length)
        For j As Integer = 0 To m_v.Length - 1
            pr.Vertice(j) = m_v(j)
        Next

        'stili
        Dim stile_tra As New CadStileTratto : Me.CadImpostaStileTratto(stile_tra)
        Dim stile_ret As New CadStileRetino : Me.CadImpostaStileRetinoSezione(stile_ret)
        Dim stile_quo As New CadStileQuota : Me.CadImpostaStileQuota(stile_quo)

        'getto
        If m_dgc Then EseguiDisegnoGetto(dis, tr_rf, tr_fd, ist, opzd)

        Cad.DisegnaPoligono(dis, pr, tr_rf, tr_fd, Color.Black, stile_tra, stile_ret, opzd)

        'passo 4: quote
        If m_dquo Then

            Dim ml As Double
            Dim ts As String

            ml = m_v(1).x - m_v(0).x
            ts = g_dp.UnitaMisura.TestoNumero(ml, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
            Cad.DisegnaQuota(dis, m_v(0), m_v(1), m_v(0), ts, Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, stile_quo, opzd)

            ml = m_v(0).y - m_v(3).y
            ts = g_dp.UnitaMisura.TestoNumero(ml, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
            Cad.DisegnaQuota(dis, m_v(3), m_v(0), m_v(0), ts, Cad.TipoQuota.Verticale, G2d.Allineamento.SopraCentro, tr_rf, tr_fd, Color.Black, stile_quo, opzd)

        End If

        'passo 5: dati
        If m_ddat Then

            Me.EseguiDisegnoDati(dis, tr_rf, tr_fd, ist, opzd, 2.0F * stile_quo.Testo.Altezza)

        End If

    End Sub

    Public Overrides Function Clone() As CadElemento

        ' The copy is rebuilt from the same database and indices, so its buffer is reloaded from
        ' the stored vertices rather than copied from this m_v.
        Return New PrxSezRettangolare(m_db, m_psez, m_dquo, m_ddat, m_dgc)

    End Function

End Class
