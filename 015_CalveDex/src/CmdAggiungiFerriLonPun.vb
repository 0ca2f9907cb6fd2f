''' <summary>
''' Comando per l'aggiunta di un ferro longitudinale alla trave per due punti.
''' </summary>
Friend Class CmdAggiungiFerriLonPun
    Inherits MideVan.AppComandoTestoSegmentoMinicad

    Private m_db As DBTravPrec
    '
    Private m_d As Double
    ''' <summary>
    ''' These hold the diameter in centimetres and the z coordinate, set by VerificaTesto; they
    ''' start at 1.2 and 0.
    ''' </summary>
    Private m_z As Double

    Friend Sub New(ByVal db As DBTravPrec, ByVal c As MideVan.CtrMiniCad)
        MyBase.New(c, True, True, True)
        '
        Me.m_db = db
        '
        Me.m_d = 1.2
        Me.m_z = 0
        '
    End Sub

    Public Overrides ReadOnly Property Nome As String
        Get
            Return "Aggiungi barre per punti"
        End Get
    End Property

    ''' <summary>
    ''' Richiesta di inserimento della domanda per gestire l'inserimento.
    ''' </summary>
    Protected Overrides ReadOnly Property RichiestaTesto As String
        Get
            Return "Inserire [diametro in mm], [coordinata z in cm]."
        End Get
    End Property

    Protected Overrides Function VerificaTesto(ByVal txtint As String _
                    , ByVal txtsep() As String, ByVal info As MideVan.IAppInfoComandi) As Boolean
        '
        If txtsep.Length < 2 Then
            Return False
        End If
        '
        Try
            ' The diameter is typed in millimetres and stored in centimetres, so "16 5" gives m_d
            ' = 1.6 and m_z = 5. z may take any value; only the diameter must be positive.
            Me.m_d = Double.Parse(txtsep(0)) / 10
            Me.m_z = Double.Parse(txtsep(1))

        Catch ex As Exception
            Return False
        End Try
        '
        If Me.m_d <= 0 Then Return False
        '
        Return True
    End Function

    ''' <summary>
    ''' The two picked points are ordered by x, so fr3_aggiungi_ferro always receives the smaller x
    ''' first; when x is equal, the second point goes first. Both ends share m_z, and the bar is
    ''' placed with PosizioneFerro.Trave.
    ''' </summary>
    Protected Overrides Function OnEsegui() As String
        Dim p1 As MideVan.G2dPunto = Me.PuntoRealeIni
        Dim p2 As MideVan.G2dPunto = Me.PuntoRealeFin
        '
        If p1.x < p2.x Then
            Call Me.m_db.fr3_aggiungi_ferro(p1.x, p1.y, Me.m_z _
                  , p2.x, p2.y, Me.m_z, Me.m_d, PosizioneFerro.Trave)
        Else
            Call Me.m_db.fr3_aggiungi_ferro(p2.x, p2.y, Me.m_z _
                  , p1.x, p1.y, Me.m_z, Me.m_d, PosizioneFerro.Trave)
        End If

        Return String.Empty
    End Function

    ''' <summary>
    ''' This command never interrupts another but may itself be interrupted.
    ''' </summary>
    Public Overrides Function PuoSospendere(ByVal info As MideVan.IAppCmdInformazioni) As Boolean
        Return False
    End Function
    Public Overrides Function PuoEssereSospeso(ByVal info As MideVan.IAppCmdInformazioni) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Picked points are rounded with Arrotondato(2) before use.
    ''' </summary>
    Protected Overrides Function TrasformaPuntoDaMouse(ByVal p As MideVan.G2dPunto) As MideVan.G2dPunto
        '
        Return p.Arrotondato(2)

    End Function
End Class
