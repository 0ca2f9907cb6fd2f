''' <summary>
''' Comando per l'aggiunta di un cavo alla trave per punti.
''' </summary>
Friend Class CmdAggiungiCaviPun
    Inherits MideVan.AppComandoPuntoMinicad

    Private m_db As DBTravPrec
    '
    Private m_fc As FormCavi

    Friend Sub New(ByVal db As DBTravPrec, ByVal fc As FormCavi)
        ' The base command works on the drawing control of the cable form, so the point is picked
        ' on that drawing.
        MyBase.New(fc.c_cad, False, True)
        '
        Me.m_db = db
        Me.m_fc = fc
        '
    End Sub

    Public Overrides ReadOnly Property Nome As String
        Get
            Return "Aggiungi cavi per punti"
        End Get
    End Property

    ''' <summary>
    ''' The 200-cable cap is checked before the point is read. The cable is added at the picked
    ''' point with the rows selected in c_tca and c_gua. Each row falls back to 0 when its GriSelRig
    ''' is negative.
    ''' </summary>
    Protected Overrides Function OnEsegui() As String
        If Me.m_db.cv2_nrocav >= 200 Then Return "Raggiunto il numero massimo di cavi."
        '
        Dim p As MideVan.G2dPunto = Me.PuntoReale
        Dim ntc As Integer = 0

        If Me.m_fc.c_tca.GriSelRig >= 0 Then ntc = Me.m_fc.c_tca.GriSelRig
        '
        Dim ngu As Integer = 0
        If Me.m_fc.c_gua.GriSelRig >= 0 Then ngu = Me.m_fc.c_gua.GriSelRig
        '
        Call Me.m_db.cv3_aggiungi_cavo(p.x, p.y, ntc, ngu)
        '
        Return String.Empty
    End Function
    ''' <summary>
    ''' Questo comando non può sospendere altri comandi.
    ''' </summary>
    Public Overrides Function PuoSospendere(ByVal info As MideVan.IAppCmdInformazioni) As Boolean
        ' Returning False here and True below means this command never interrupts another but may
        ' itself be interrupted.
        Return False
    End Function
    Public Overrides Function PuoEssereSospeso(ByVal info As MideVan.IAppCmdInformazioni) As Boolean
        Return True
    End Function


    ''' <summary>
    ''' Mouse points go through Arrotondato(2) first, so OnEsegui receives the rounded coordinates.
    ''' </summary>
    Protected Overrides Function TrasformaPuntoDaMouse(ByVal p As MideVan.G2dPunto) As MideVan.G2dPunto
        '
        Return p.Arrotondato(2)

    End Function


End Class
