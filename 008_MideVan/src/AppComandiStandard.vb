''' <summary>
''' Comandi standard della vista di un CtrMiniCad, da avviare con AppCodaComandi. I comandi della
''' vista possono sospendere un comando di modifica in corso, che riprende quando sono conclusi.
''' </summary>
Public NotInheritable Class AppComandiStandard

    Private Sub New()
    End Sub

    ''' <summary>Comando della vista eseguito subito, senza dati.</summary>
    Public MustInherit Class CadComandoVista
        Inherits AppComando

        Private m_cad As CtrMiniCad

        Protected Sub New(ByVal c As CtrMiniCad)
            m_cad = c
            ImpostaPassi(False, 0)
        End Sub

        Protected ReadOnly Property Minicad() As CtrMiniCad
            Get
                Return m_cad
            End Get
        End Property

        Public Overrides Function PuoSospendere(ByVal info As IAppCmdInformazioni) As Boolean
            Return True
        End Function

        Public Overrides Function PuoEssereSospeso(ByVal info As IAppCmdInformazioni) As Boolean
            Return False
        End Function
    End Class

    ''' <summary>Adatta la vista all'intero disegno.</summary>
    Public NotInheritable Class CadOttimizza
        Inherits CadComandoVista

        Public Sub New(ByVal c As CtrMiniCad)
            MyBase.New(c)
        End Sub

        Public Overrides ReadOnly Property Nome() As String
            Get
                Return "Adatta alla finestra"
            End Get
        End Property

        Protected Overrides Function OnEsegui() As String
            Minicad.CadVistaOttimizza()
            Return String.Empty
        End Function
    End Class

    ''' <summary>Raddoppia l'ingrandimento attorno al centro del controllo.</summary>
    Public NotInheritable Class CadZoomIn
        Inherits CadComandoVista

        Public Sub New(ByVal c As CtrMiniCad)
            MyBase.New(c)
        End Sub

        Public Overrides ReadOnly Property Nome() As String
            Get
                Return "Zoom avanti"
            End Get
        End Property

        Protected Overrides Function OnEsegui() As String
            Minicad.CadVistaScala(Minicad.CadZoom * 2.0)
            Return String.Empty
        End Function
    End Class

    ''' <summary>Dimezza l'ingrandimento attorno al centro del controllo.</summary>
    Public NotInheritable Class CadZoomOut
        Inherits CadComandoVista

        Public Sub New(ByVal c As CtrMiniCad)
            MyBase.New(c)
        End Sub

        Public Overrides ReadOnly Property Nome() As String
            Get
                Return "Zoom indietro"
            End Get
        End Property

        Protected Overrides Function OnEsegui() As String
            Minicad.CadVistaScala(Minicad.CadZoom / 2.0)
            Return String.Empty
        End Function
    End Class

    ''' <summary>Sposta la vista del vettore tra due punti scelti sul disegno.</summary>
    Public NotInheritable Class CadPan
        Inherits AppComandoSegmentoMinicad

        Public Sub New(ByVal c As CtrMiniCad)
            MyBase.New(c, False, False, False)
        End Sub

        Public Overrides ReadOnly Property Nome() As String
            Get
                Return "Sposta vista"
            End Get
        End Property

        Protected Overrides Function OnEsegui() As String
            Dim a As Point = Minicad.CadPuntoFormDaReale(PuntoRealeIni.x, PuntoRealeIni.y)
            Dim b As Point = Minicad.CadPuntoFormDaReale(PuntoRealeFin.x, PuntoRealeFin.y)
            Minicad.CadVistaTrasla(b.X - a.X, b.Y - a.Y)
            Return String.Empty
        End Function

        Public Overrides Function PuoSospendere(ByVal info As IAppCmdInformazioni) As Boolean
            Return True
        End Function

        Public Overrides Function PuoEssereSospeso(ByVal info As IAppCmdInformazioni) As Boolean
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Sposta nel punto scelto i nodi bloccati prima dell'avvio con CtrMiniCad.CadNodiBlocca; x e
    ''' y sono il punto di partenza. Durante il movimento del mouse mostra i nodi nella nuova
    ''' posizione; annullato, sblocca i nodi senza spostarli.
    ''' </summary>
    Public NotInheritable Class CadSpostaNodi
        Inherits AppComandoPuntoMinicad

        Private m_p0 As G2dPunto

        Public Sub New(ByVal c As CtrMiniCad, ByVal x As Double, ByVal y As Double)
            MyBase.New(c, True, False)
            m_p0 = New G2dPunto(x, y)
        End Sub

        Public Overrides ReadOnly Property Nome() As String
            Get
                Return "Sposta nodi"
            End Get
        End Property

        Protected Overrides ReadOnly Property RichiestaPunto() As String
            Get
                Return "Selezionare la nuova posizione dei nodi."
            End Get
        End Property

        Protected Overrides Function OnEsegui() As String
            Minicad.CadNodiBloccatiSposta(PuntoReale)
            Return String.Empty
        End Function

        Friend Overrides Sub DatiMovimento(ByVal sender As Object, ByVal e As CtrMiniCad.ISCadMouseEventArgs)
            If Completo OrElse sender IsNot Minicad Then Exit Sub
            Dim p As G2dPunto = TrasformaPuntoDaMouse(e.TrappolaPuntoReale)
            Minicad.CadFormRidisegna()
            Using pn As New Pen(Color.Red)
                Minicad.CadFormLinea(Minicad.CadPuntoFormDaReale(m_p0.x, m_p0.y), Minicad.CadPuntoFormDaReale(p.x, p.y), pn)
            End Using
            Minicad.CadNodiBloccatiDisegna(p)
        End Sub

        Friend Overrides Sub Termina()
            Minicad.CadNodiSblocca()
        End Sub
    End Class

End Class
