''' <summary>
''' Comando per l'aggiunta di un cavo alla trave per rettangolo.
''' </summary>
Friend Class CmdAggiungiCaviRet
    Inherits MideVan.AppComandoTestoFinestraMinicad

    Private m_db As DBTravPrec
    '
    Private m_fc As FormCavi
    '
    Private m_nz As Integer
    ''' <summary>
    ''' These are the cable counts along z and along y, filled by VerificaTesto and read by
    ''' OnEsegui; they stay 0 until valid text is entered.
    ''' </summary>
    Private m_ny As Integer


    Friend Sub New(ByVal db As DBTravPrec, ByVal fc As FormCavi)
        MyBase.New(fc.c_cad, False)
        '
        Me.m_db = db
        Me.m_fc = fc
        '
        Me.m_nz = 0
        Me.m_ny = 0
        '
    End Sub

    Public Overrides ReadOnly Property Nome As String
        Get
            Return "Aggiungi cavi rettangolo"
        End Get
    End Property

    ''' <summary>
    ''' Richiesta di inserimento della domanda per gestire l'inserimento.
    ''' </summary>
    Protected Overrides ReadOnly Property RichiestaTesto As String
        Get
            Return "Inserire il numero di cavi, lungo z e lungo y."
        End Get

    End Property

    ''' <summary>
    ''' At least two tokens are needed: the first is read as the count along z and the second along
    ''' y. Any further tokens are ignored, and a token that is not an integer rejects the input.
    ''' </summary>
    Protected Overrides Function VerificaTesto(ByVal txtint As String, ByVal txtsep() As String _
            , ByVal info As MideVan.IAppInfoComandi) As Boolean
        '
        If txtsep.Length < 2 Then
            Return False
        End If
        '
        Try
            Me.m_nz = Integer.Parse(txtsep(0))
            ' If this parse fails, m_nz already holds the new value even though the input is
            ' rejected.
            Me.m_ny = Integer.Parse(txtsep(1))

        Catch ex As Exception
            Return False
        End Try

        ' A zero or negative count in either direction is
        ' rejected.
        If Me.m_nz <= 0 OrElse Me.m_ny <= 0 Then Return False
        '
        Return True

    End Function

    ''' <summary>
    ''' The rectangle is the window picked through the base command. Its lower-left and upper-right
    ''' corners are passed, with both counts and the rows selected in c_tca and c_gua, to
    ''' cv3_aggiungi_cavi_rettangolo_.
    ''' </summary>
    Protected Overrides Function OnEsegui() As String
        '
        Dim pis As MideVan.G2dPunto = Me.PuntoRealeInfSin
        Dim pds As MideVan.G2dPunto = Me.PuntoRealeSupDes
        Dim ntc As Integer = 0
        ' A negative GriSelRig falls back to row 0, as in the other cable commands.
        If Me.m_fc.c_tca.GriSelRig >= 0 Then ntc = Me.m_fc.c_tca.GriSelRig
        '
        Dim ngu As Integer = 0
        If Me.m_fc.c_gua.GriSelRig >= 0 Then ngu = Me.m_fc.c_gua.GriSelRig
        '
        Call Me.m_db.cv3_aggiungi_cavi_rettangolo_(Me.m_nz, Me.m_ny, pis.x, pis.y, pds.x, pds.y, ntc, ngu)
        '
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
    ''' Window corners are rounded with Arrotondato(2) before OnEsegui reads them.
    ''' </summary>
    Protected Overrides Function TrasformaPuntoDaMouse(ByVal p As MideVan.G2dPunto) As MideVan.G2dPunto
        '
        Return p.Arrotondato(2)

    End Function

End Class
