''' <summary>
''' Comando per l'aggiunta di un numero di ferri longitudinali alla trave per segmento.
''' </summary>
Friend Class CmdAggiungiFerriSezSeg
    Inherits MideVan.AppComandoTestoSegmentoMinicad

    Private m_db As DBTravPrec
    '
    Private m_nf As Integer
    ''' <summary>
    ''' These hold the bar count and the diameter in centimetres, filled by VerificaTesto; the
    ''' diameter starts at 1.2.
    ''' </summary>
    Private m_d As Double


    Friend Sub New(ByVal db As DBTravPrec, ByVal c As MideVan.CtrMiniCad)
        MyBase.New(c, True, True, True)
        '
        Me.m_db = db
        '
        Me.m_nf = 0
        Me.m_d = 1.2

    End Sub

    Public Overrides ReadOnly Property Nome As String
        Get
            Return "Aggiungi ferri segmento"
        End Get
    End Property

    ''' <summary>
    ''' Richiesta di inserimento della domanda per gestire l'inserimento.
    ''' </summary>
    Protected Overrides ReadOnly Property RichiestaTesto As String
        Get
            Return "Inserire il [numero di ferri],[diametro in mm]."
        End Get
    End Property
    ''' <summary>
    ''' At least two tokens are expected: the bar count, then the diameter in millimetres, which is
    ''' divided by 10, so "4 20" gives m_nf = 4 and m_d = 2.0. A count or diameter that is not above
    ''' zero, or a token that does not parse, rejects the input.
    ''' </summary>
    Protected Overrides Function VerificaTesto(ByVal txtint As String _
                    , ByVal txtsep() As String, ByVal info As MideVan.IAppInfoComandi) As Boolean
        '
        If txtsep.Length < 2 Then
            Return False
        End If
        '
        Try
            Me.m_nf = Integer.Parse(txtsep(0))
            Me.m_d = Double.Parse(txtsep(1)) / 10
        Catch ex As Exception
            Return False
        End Try
        '
        If Me.m_nf <= 0 OrElse Me.m_d <= 0 Then
            Return False
        End If
        '
        Return True
    End Function

    ''' <summary>
    ''' The endpoints go to fr3_aggiungi_ferri_segmento_ in the order they were picked, without the
    ''' x ordering used for single bars, together with the count, the diameter and
    ''' PosizioneFerro.Trave.
    ''' </summary>
    Protected Overrides Function OnEsegui() As String
        '
        Dim pi As MideVan.G2dPunto = Me.PuntoRealeIni
        Dim pf As MideVan.G2dPunto = Me.PuntoRealeFin

        Call Me.m_db.fr3_aggiungi_ferri_segmento_(Me.m_nf _
            , Me.m_d, PosizioneFerro.Trave, pi.x, pi.y, pf.x, pf.y)
        Return String.Empty
    End Function
    ''' <summary>
    ''' Questo comando non può sospendere altri comandi.
    ''' </summary>
    Public Overrides Function PuoSospendere(ByVal info As MideVan.IAppCmdInformazioni) As Boolean
        Return False
    End Function
    Public Overrides Function PuoEssereSospeso(ByVal info As MideVan.IAppCmdInformazioni) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Segment points are rounded with Arrotondato(2) before OnEsegui reads them.
    ''' </summary>
    Protected Overrides Function TrasformaPuntoDaMouse(ByVal p As MideVan.G2dPunto) As MideVan.G2dPunto
        '
        Return p.Arrotondato(2)

    End Function

End Class
