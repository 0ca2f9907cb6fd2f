''' <summary>
''' Comando per l'aggiunta di un cavo alla trave per segmento.
''' </summary>
Friend Class CmdAggiungiCaviSeg
    Inherits MideVan.AppComandoTestoSegmentoMinicad

    Private m_db As DBTravPrec
    '
    Private m_fc As FormCavi
    '
    Private m_nc As Integer

    Friend Sub New(ByVal db As DBTravPrec, ByVal fc As FormCavi)
        MyBase.New(fc.c_cad, True, True, True)
        '
        Me.m_db = db
        Me.m_fc = fc
        '
        Me.m_nc = 0
        '
    End Sub

    Public Overrides ReadOnly Property Nome As String
        Get
            Return "Aggiungi cavi segmento"
        End Get
    End Property

    ''' <summary>
    ''' Richiesta di inserimento della domanda per gestire l'inserimento.
    ''' </summary>
    Protected Overrides ReadOnly Property RichiestaTesto As String
        Get
            Return "Inserire il numero di cavi."
        End Get

    End Property

    ''' <summary>
    ''' The whole entered text is parsed as one integer, unlike the rectangle command, which splits
    ''' tokens. "3" gives three cables, while "3 4" fails to parse and is rejected.
    ''' </summary>
    Protected Overrides Function VerificaTesto(ByVal txtint As String, ByVal txtsep() As String _
            , ByVal info As MideVan.IAppInfoComandi) As Boolean
        '
        Try
            Me.m_nc = Integer.Parse(txtint)

        Catch ex As Exception
            Return False
        End Try

        If Me.m_nc <= 0 Then Return False
        '
        Return True

    End Function

    ''' <summary>
    ''' The cables are laid along the segment from PuntoRealeIni to PuntoRealeFin. The count, both
    ''' endpoints and the rows chosen in c_tca and c_gua go to cv3_aggiungi_cavi_segmento_, with
    ''' each row falling back to 0 when GriSelRig is negative.
    ''' </summary>
    Protected Overrides Function OnEsegui() As String
        '
        Dim pi As MideVan.G2dPunto = Me.PuntoRealeIni
        Dim pf As MideVan.G2dPunto = Me.PuntoRealeFin
        Dim ntc As Integer = 0
        '
        If Me.m_fc.c_tca.GriSelRig >= 0 Then ntc = Me.m_fc.c_tca.GriSelRig
        '
        Dim ngu As Integer = 0
        If Me.m_fc.c_gua.GriSelRig >= 0 Then ngu = Me.m_fc.c_gua.GriSelRig
        '
        Call Me.m_db.cv3_aggiungi_cavi_segmento_(Me.m_nc, pi.x, pi.y, pf.x, pf.y, ntc, ngu)
        '
        Return String.Empty
    End Function

    ''' <summary>
    ''' Questo comando non può sospendere altri comandi.
    ''' </summary>
    Public Overrides Function PuoSospendere(ByVal info As MideVan.IAppCmdInformazioni) As Boolean
        ' Returning False here and True in PuoEssereSospeso means this command never interrupts
        ' another but may be interrupted itself.
        Return False
    End Function
    Public Overrides Function PuoEssereSospeso(ByVal info As MideVan.IAppCmdInformazioni) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Segment endpoints are rounded with Arrotondato(2) before OnEsegui reads them.
    ''' </summary>
    Protected Overrides Function TrasformaPuntoDaMouse(ByVal p As MideVan.G2dPunto) As MideVan.G2dPunto
        '
        Return p.Arrotondato(2)

    End Function

End Class
