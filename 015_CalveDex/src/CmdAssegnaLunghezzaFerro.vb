''' <summary>
''' Comando per modificare la lunghezza di un ferro.
''' </summary>
Friend Class CmdAssegnaLunghezzaFerro
    Inherits MideVan.AppComandoTestoPuntoMinicad

    Private m_db As DBTravPrec
    '
    Private m_nl As Double

    Friend Sub New(ByVal db As DBTravPrec, ByVal c As MideVan.CtrMiniCad)
        MyBase.New(c, False, True)
        '
        Me.m_db = db
        '
        Me.m_nl = 0

    End Sub

    Public Overrides ReadOnly Property Nome As String
        Get
            Return "Assegna lunghezza ferro"
        End Get
    End Property

    ''' <summary>
    ''' Richiesta di inserimento della domanda per gestire l'inserimento.
    ''' </summary>
    Protected Overrides ReadOnly Property RichiestaTesto As String
        Get
            Return "Inserire la nuova lunghezza."
        End Get
    End Property
    ''' <summary>
    ''' The whole text must be one number above zero: "250" sets m_nl to 250, while "250 3" fails to
    ''' parse and is rejected.
    ''' </summary>
    Protected Overrides Function VerificaTesto(ByVal txtint As String, ByVal txtsep() As String _
                    , ByVal info As MideVan.IAppInfoComandi) As Boolean
        '
        Try
            Me.m_nl = Double.Parse(txtint)
        Catch ex As Exception
            Return False
        End Try

        If Me.m_nl <= 0 Then Return False
        '
        Return True
    End Function
    ''' <summary>
    ''' This prompt asks for the point whose position is used to find the bar to change.
    ''' </summary>
    Protected Overrides ReadOnly Property RichiestaPunto As String
        Get
            Return "Selezionare un ferro sul disegno."
        End Get
    End Property

    ''' <summary>
    ''' The picked point and m_nl go to fr3_assegna_lunghezza_da_punto with the fixed extra
    ''' arguments False and 10. Unlike the insertion commands, this class does not override
    ''' TrasformaPuntoDaMouse.
    ''' </summary>
    Protected Overrides Function OnEsegui() As String
        Dim p As MideVan.G2dPunto = Me.PuntoReale
        '
        Call Me.m_db.fr3_assegna_lunghezza_da_punto(p.x, p.y, Me.m_nl, False, 10)
        '
        Return String.Empty
    End Function
    ''' <summary>
    ''' This command never interrupts another command but may itself be interrupted.
    ''' </summary>
    Public Overrides Function PuoSospendere(ByVal info As MideVan.IAppCmdInformazioni) As Boolean
        Return False
    End Function
    Public Overrides Function PuoEssereSospeso(ByVal info As MideVan.IAppCmdInformazioni) As Boolean
        Return True
    End Function

End Class
