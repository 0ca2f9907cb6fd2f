''' <summary>
''' Comando che raccoglie punti da un CtrMiniCad: i click del mouse sul controllo arrivano dalla
''' coda (DatiCadMouseClick) e ogni punto passa per TrasformaPuntoDaMouse. Per ogni passo un
''' indicatore stabilisce se usare il punto della trappola (snap) del controllo invece del punto
''' del mouse. Durante il movimento del mouse vengono disegnati la finestra o il segmento in corso.
''' </summary>
Public MustInherit Class AppComandoMinicad
    Inherits AppComando

    Private m_cad As CtrMiniCad
    Private m_tr(5) As Boolean      ' uso della trappola, per tipo di passo
    Private m_pr(5) As G2dPunto     ' punti acquisiti, per tipo di passo

    Friend Sub New(ByVal c As CtrMiniCad)
        m_cad = c
    End Sub

    ''' <summary>Imposta l'uso della trappola per un tipo di passo.</summary>
    Friend Sub ImpostaTrappola(ByVal p As Passo, ByVal trappola As Boolean)
        m_tr(p) = trappola
    End Sub

    ''' <summary>Controllo da cui il comando riceve i punti.</summary>
    Public ReadOnly Property Minicad() As CtrMiniCad
        Get
            Return m_cad
        End Get
    End Property

    ''' <summary>Trasforma il punto reale preso dal mouse prima di usarlo (predefinito: nessuna).</summary>
    Protected Overridable Function TrasformaPuntoDaMouse(ByVal p As G2dPunto) As G2dPunto
        Return p
    End Function

    ''' <summary>Punto acquisito dai comandi per punto.</summary>
    Protected ReadOnly Property PuntoReale() As G2dPunto
        Get
            Return m_pr(Passo.Punto)
        End Get
    End Property

    ''' <summary>Punto iniziale del segmento.</summary>
    Protected ReadOnly Property PuntoRealeIni() As G2dPunto
        Get
            Return m_pr(Passo.SegmentoIni)
        End Get
    End Property

    ''' <summary>Punto finale del segmento.</summary>
    Protected ReadOnly Property PuntoRealeFin() As G2dPunto
        Get
            Return m_pr(Passo.SegmentoFin)
        End Get
    End Property

    ''' <summary>Vertice inferiore sinistro della finestra, comunque siano stati scelti i vertici.</summary>
    Protected ReadOnly Property PuntoRealeInfSin() As G2dPunto
        Get
            Dim a As G2dPunto = m_pr(Passo.FinestraIni), b As G2dPunto = m_pr(Passo.FinestraFin)
            Return New G2dPunto(Math.Min(a.x, b.x), Math.Min(a.y, b.y))
        End Get
    End Property

    ''' <summary>Vertice superiore destro della finestra.</summary>
    Protected ReadOnly Property PuntoRealeSupDes() As G2dPunto
        Get
            Dim a As G2dPunto = m_pr(Passo.FinestraIni), b As G2dPunto = m_pr(Passo.FinestraFin)
            Return New G2dPunto(Math.Max(a.x, b.x), Math.Max(a.y, b.y))
        End Get
    End Property

    Friend Overrides Function Richiesta() As String
        If Completo Then Return String.Empty
        Select Case PassoCorrente
            Case Passo.FinestraIni
                Return "Selezionare il primo vertice della finestra."
            Case Passo.FinestraFin
                Return "Selezionare il vertice opposto della finestra."
            Case Passo.SegmentoIni
                Return "Selezionare il punto iniziale."
            Case Passo.SegmentoFin
                Return "Selezionare il punto finale."
        End Select
        Return MyBase.Richiesta()
    End Function

    Private Function PuntoDaMouse(ByVal e As CtrMiniCad.ISCadMouseEventArgs) As G2dPunto
        If m_tr(PassoCorrente) Then Return TrasformaPuntoDaMouse(e.TrappolaPuntoReale)
        Return TrasformaPuntoDaMouse(e.PuntoReale)
    End Function

    ''' <summary>
    ''' Riceve un click sul controllo; restituisce True se il passo corrente attendeva un punto da
    ''' questo controllo e lo ha acquisito.
    ''' </summary>
    Friend Function DatiPunto(ByVal sender As Object, ByVal e As CtrMiniCad.ISCadMouseEventArgs) As Boolean
        If Completo OrElse sender IsNot m_cad OrElse PassoCorrente = Passo.Testo Then Return False
        m_pr(PassoCorrente) = PuntoDaMouse(e)
        Avanza()
        m_cad.CadFormRidisegna()
        Return True
    End Function

    ''' <summary>Movimento del mouse: disegna la finestra o il segmento in corso di scelta.</summary>
    Friend Overridable Sub DatiMovimento(ByVal sender As Object, ByVal e As CtrMiniCad.ISCadMouseEventArgs)
        If Completo OrElse sender IsNot m_cad Then Exit Sub
        Dim p As Passo = PassoCorrente
        If p <> Passo.FinestraFin AndAlso p <> Passo.SegmentoFin Then Exit Sub
        Dim a As G2dPunto = m_pr(If(p = Passo.FinestraFin, Passo.FinestraIni, Passo.SegmentoIni))
        Dim b As G2dPunto = PuntoDaMouse(e)
        Dim pa As Point = m_cad.CadPuntoFormDaReale(a.x, a.y)
        Dim pb As Point = m_cad.CadPuntoFormDaReale(b.x, b.y)
        m_cad.CadFormRidisegna()
        Using pn As New Pen(Color.Red)
            If p = Passo.FinestraFin Then
                m_cad.CadFormRettangolo(pa, pb, pn)
            Else
                m_cad.CadFormLinea(pa, pb, pn)
            End If
        End Using
    End Sub

    Friend Overrides Sub Termina()
        ' Cancella dal controllo i disegni temporanei.
        m_cad.CadFormRidisegna()
    End Sub

End Class

''' <summary>Comando su un punto del disegno.</summary>
Public MustInherit Class AppComandoPuntoMinicad
    Inherits AppComandoMinicad

    ''' <param name="trappola">Usa il punto della trappola.</param>
    ''' <param name="ripeti">Dopo ogni esecuzione chiede un nuovo punto.</param>
    Protected Sub New(ByVal c As CtrMiniCad, ByVal trappola As Boolean, ByVal ripeti As Boolean)
        MyBase.New(c)
        ImpostaTrappola(Passo.Punto, trappola)
        ImpostaPassi(ripeti, 0, Passo.Punto)
    End Sub

End Class

''' <summary>Comando su un segmento del disegno (due punti).</summary>
Public MustInherit Class AppComandoSegmentoMinicad
    Inherits AppComandoMinicad

    ''' <param name="trappolaini">Usa la trappola per il punto iniziale.</param>
    ''' <param name="trappolafin">Usa la trappola per il punto finale.</param>
    ''' <param name="ripeti">Dopo ogni esecuzione chiede un nuovo segmento.</param>
    Protected Sub New(ByVal c As CtrMiniCad, ByVal trappolaini As Boolean, ByVal trappolafin As Boolean, ByVal ripeti As Boolean)
        MyBase.New(c)
        ImpostaTrappola(Passo.SegmentoIni, trappolaini)
        ImpostaTrappola(Passo.SegmentoFin, trappolafin)
        ImpostaPassi(ripeti, 0, Passo.SegmentoIni, Passo.SegmentoFin)
    End Sub

End Class

''' <summary>Comando su una finestra del disegno (due vertici opposti).</summary>
Public MustInherit Class AppComandoFinestraMinicad
    Inherits AppComandoMinicad

    ''' <param name="trappola">Usa la trappola per i vertici.</param>
    ''' <param name="ripeti">Dopo ogni esecuzione chiede una nuova finestra.</param>
    Protected Sub New(ByVal c As CtrMiniCad, ByVal trappola As Boolean, ByVal ripeti As Boolean)
        MyBase.New(c)
        ImpostaTrappola(Passo.FinestraIni, trappola)
        ImpostaTrappola(Passo.FinestraFin, trappola)
        ImpostaPassi(ripeti, 0, Passo.FinestraIni, Passo.FinestraFin)
    End Sub

End Class

''' <summary>
''' Comando su una finestra e poi su un segmento. Ripetendosi chiede soltanto un nuovo segmento:
''' la finestra resta quella scelta la prima volta.
''' </summary>
Public MustInherit Class AppComandoFinestraSegmentoMinicad
    Inherits AppComandoMinicad

    ''' <param name="trappola">Usa la trappola per i vertici della finestra.</param>
    ''' <param name="trappolaini">Usa la trappola per il punto iniziale del segmento.</param>
    ''' <param name="trappolafin">Usa la trappola per il punto finale del segmento.</param>
    ''' <param name="ripeti">Dopo ogni esecuzione chiede un nuovo segmento.</param>
    Protected Sub New(ByVal c As CtrMiniCad, ByVal trappola As Boolean, ByVal trappolaini As Boolean, ByVal trappolafin As Boolean, ByVal ripeti As Boolean)
        MyBase.New(c)
        ImpostaTrappola(Passo.FinestraIni, trappola)
        ImpostaTrappola(Passo.FinestraFin, trappola)
        ImpostaTrappola(Passo.SegmentoIni, trappolaini)
        ImpostaTrappola(Passo.SegmentoFin, trappolafin)
        ImpostaPassi(ripeti, 2, Passo.FinestraIni, Passo.FinestraFin, Passo.SegmentoIni, Passo.SegmentoFin)
    End Sub

End Class

''' <summary>
''' Comando che chiede un testo e poi un punto. Ripetendosi chiede soltanto un nuovo punto.
''' </summary>
Public MustInherit Class AppComandoTestoPuntoMinicad
    Inherits AppComandoMinicad

    Protected Sub New(ByVal c As CtrMiniCad, ByVal trappola As Boolean, ByVal ripeti As Boolean)
        MyBase.New(c)
        ImpostaTrappola(Passo.Punto, trappola)
        ImpostaPassi(ripeti, 1, Passo.Testo, Passo.Punto)
    End Sub

End Class

''' <summary>
''' Comando che chiede un testo e poi un segmento. Ripetendosi chiede soltanto un nuovo segmento.
''' </summary>
Public MustInherit Class AppComandoTestoSegmentoMinicad
    Inherits AppComandoMinicad

    Protected Sub New(ByVal c As CtrMiniCad, ByVal trappolaini As Boolean, ByVal trappolafin As Boolean, ByVal ripeti As Boolean)
        MyBase.New(c)
        ImpostaTrappola(Passo.SegmentoIni, trappolaini)
        ImpostaTrappola(Passo.SegmentoFin, trappolafin)
        ImpostaPassi(ripeti, 1, Passo.Testo, Passo.SegmentoIni, Passo.SegmentoFin)
    End Sub

End Class

''' <summary>
''' Comando che chiede un testo e poi una finestra. Ripetendosi chiede soltanto una nuova finestra.
''' </summary>
Public MustInherit Class AppComandoTestoFinestraMinicad
    Inherits AppComandoMinicad

    Protected Sub New(ByVal c As CtrMiniCad, ByVal trappola As Boolean, Optional ByVal ripeti As Boolean = False)
        MyBase.New(c)
        ImpostaTrappola(Passo.FinestraIni, trappola)
        ImpostaTrappola(Passo.FinestraFin, trappola)
        ImpostaPassi(ripeti, 1, Passo.Testo, Passo.FinestraIni, Passo.FinestraFin)
    End Sub

End Class
