''' <summary>
''' Comando per l'aggiunta di un ferro alla trave per punto.
''' </summary>
Friend Class CmdAggiungiFerriSezPun
    Inherits MideVan.AppComandoTestoPuntoMinicad

    ''' <summary>
    ''' Beam database that receives each new bar and whose bar count sets the 200-bar limit in
    ''' OnEsegui.
    ''' </summary>
    Private m_db As DBTravPrec
    '
    Private m_d As Double


    Friend Sub New(ByVal db As DBTravPrec, ByVal c As MideVan.CtrMiniCad)
        MyBase.New(c, False, True)
        '
        Me.m_db = db
        '
        Me.m_d = 1.2

    End Sub

    Public Overrides ReadOnly Property Nome As String
        Get
            Return "Aggiungi ferri per punti"
        End Get
    End Property

    ''' <summary>
    ''' Richiesta di inserimento della domanda per gestire l'inserimento.
    ''' </summary>
    Protected Overrides ReadOnly Property RichiestaTesto As String
        Get
            Return "Inserire il diametro in mm."
        End Get
    End Property
    Protected Overrides Function VerificaTesto(ByVal txtint As String, ByVal txtsep() As String _
                    , ByVal info As MideVan.IAppInfoComandi) As Boolean
        '
        Try
            ' The diameter is typed in mm and stored in cm, so 20 mm gives 2.0.
            Me.m_d = Double.Parse(txtint) / 10
        Catch ex As Exception
            Return False
        End Try

        ' A zero or negative diameter is rejected, but m_d already holds that value, so only the
        ' parse failure leaves the previous diameter unchanged.
        If Me.m_d <= 0 Then Return False
        '
        Return True
    End Function

    ''' <summary>
    ''' Adds one straight bar along the whole beam, from x1 to x2, placed at the picked point, with
    ''' the point's y and x passed in that order for both ends.
    ''' </summary>
    Protected Overrides Function OnEsegui() As String
        '
        If Me.m_db.fr2_nrofer >= 200 Then Return "Raggiunto il numero massimo di ferri."
        '
        Dim p As MideVan.G2dPunto = Me.PuntoReale
        Dim x1, x2 As Double
        '
        Call Me.m_db.ln3_estremi_x_intera_trave(x1, x2)
        '
        Call Me.m_db.fr3_aggiungi_ferro(x1, p.y, p.x, x2, p.y, p.x, Me.m_d, PosizioneFerro.Trave)
        '
        Return String.Empty
    End Function
    ''' <summary>
    ''' This command cannot suspend others, though it may itself be suspended by another command.
    ''' </summary>
    Public Overrides Function PuoSospendere(ByVal info As MideVan.IAppCmdInformazioni) As Boolean
        Return False
    End Function
    Public Overrides Function PuoEssereSospeso(ByVal info As MideVan.IAppCmdInformazioni) As Boolean
        Return True
    End Function

    Protected Overrides Function TrasformaPuntoDaMouse(ByVal p As MideVan.G2dPunto) As MideVan.G2dPunto
        '
        Return p.Arrotondato(2)

    End Function
End Class
