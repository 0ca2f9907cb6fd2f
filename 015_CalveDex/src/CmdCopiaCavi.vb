' Copies cables of the section at abscissa m_x. The window chooses which cables are copied, and
' the segment from PuntoRealeIni to PuntoRealeFin gives the displacement of the copies. The chosen
' indices stay in m_ind, so every execution after the first copies the same set again.
Imports MideVan
Friend Class CmdCopiaCavi
    Inherits AppComandoFinestraSegmentoMinicad

    Private m_db As DBTravPrec
    Private m_x As Double 'ascissa della sezione
    ''' <summary>
    ''' Starts empty and is filled only by the first execution.
    ''' </summary>
    Private m_ind() As Integer = {}
    Friend Sub New(ByVal db As DBTravPrec, ByVal c As CtrMiniCad, ByVal x As Double)
        MyBase.New(c, False, False, True, True)
        m_db = db
        m_x = x
    End Sub

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "Copia cavi"
        End Get
    End Property

    Protected Overrides Function OnEsegui() As String
        ' Only the first execution queries the window. Any later execution reuses m_ind and copies
        ' the same cables again, shifted by its own segment.
        If NumeroEsecuzioni = 0 Then
            Dim p1 As G2dPunto = PuntoRealeInfSin
            Dim p2 As G2dPunto = PuntoRealeSupDes
            ' This query takes the corners point by point (p1.x, p1.y, p2.x, p2.y), unlike the
            ' x-pair/y-pair order of the rectangle commands.
            m_ind = m_db.cv3_cavi_presenti_rettangolo_(m_x, p1.x, p1.y, p2.x, p2.y)
        End If
        Dim pi As G2dPunto = PuntoRealeIni
        Dim pf As G2dPunto = PuntoRealeFin
        ' The offset is end minus start: a segment from (1, 2) to (4, 6) copies by (3, 4).
        m_db.cv3_copia_cavi_indici_(m_ind, pf.x - pi.x, pf.y - pi.y)

        Return String.Empty
    End Function

    Public Overrides Function PuoSospendere(ByVal info As IAppCmdInformazioni) As Boolean
        Return False
    End Function

    Public Overrides Function PuoEssereSospeso(ByVal info As IAppCmdInformazioni) As Boolean
        Return True
    End Function

    Protected Overrides Function TrasformaPuntoDaMouse(ByVal p As G2dPunto) As G2dPunto
        Return p.Arrotondato(2)
    End Function
End Class
