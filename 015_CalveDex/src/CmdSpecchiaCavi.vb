' Mirrors cables of the section at abscissa m_x. The window chooses which cables are mirrored, and
' both segment endpoints go to cv3_specchia_cavi_indici_. The indices are kept in m_ind, so every
' execution after the first reuses the same set.
Imports MideVan

Friend Class CmdSpecchiaCavi
    Inherits AppComandoFinestraSegmentoMinicad
    Private m_db As DBTravPrec
    Private m_x As Double 'ascissa della sezione
    ''' <summary>
    ''' Starts empty and is filled only by the first execution.
    ''' </summary>
    Private m_ind() As Integer = {}
    Friend Sub New(ByVal db As DBTravPrec, ByVal c As CtrMiniCad, ByVal x As Double)
        MyBase.New(c, False, True, True, False)
        m_db = db
        m_x = x
    End Sub

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "Copia cavi"
        End Get
    End Property

    Protected Overrides Function OnEsegui() As String
        ' Only the first execution queries the window, with the corners given point by point.
        ' Later executions reuse m_ind with their own segment.
        If NumeroEsecuzioni = 0 Then
            Dim p1 As G2dPunto = PuntoRealeInfSin
            Dim p2 As G2dPunto = PuntoRealeSupDes
            m_ind = m_db.cv3_cavi_presenti_rettangolo_(m_x, p1.x, p1.y, p2.x, p2.y)
        End If
        Dim pi As G2dPunto = PuntoRealeIni
        Dim pf As G2dPunto = PuntoRealeFin
        ' Unlike the copy and shift commands, this call gets the two endpoints themselves, not
        ' their difference. Both points therefore matter, not just the displacement between them.
        m_db.cv3_specchia_cavi_indici_(m_ind, pi.x, pi.y, pf.x, pf.y)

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
