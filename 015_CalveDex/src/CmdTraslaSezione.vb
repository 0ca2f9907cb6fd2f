' Shifts section m_psez by the displacement of a segment the user draws. It then runs the same two
' follow-up calls on that section as CmdImpostaOrigineSezione does after its own shift.
Imports MideVan

Friend Class CmdTraslaSezione
    Inherits AppComandoSegmentoMinicad
    Private m_db As DBTravPrec
    Private m_psez As Integer
    Friend Sub New(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal c As CtrMiniCad)
        ' Unlike the window-and-segment commands, this one needs only a segment; no selection
        ' window is read.
        MyBase.New(c, False, True, False)
        m_db = db
        m_psez = psez
    End Sub

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "Trasla sezione"
        End Get
    End Property

    Protected Overrides Function OnEsegui() As String
        Dim pi As G2dPunto = PuntoRealeIni
        Dim pf As G2dPunto = PuntoRealeFin
        ' The offset is end minus start: a segment from (2, 1) to (5, -1) gives dx = 3 and dy =
        ' -2.
        Dim dx As Double = pf.x - pi.x
        Dim dy As Double = pf.y - pi.y
        m_db.se3_trasla_sezione(m_psez, dx, dy)
        ' These two calls come after the shift and act on the same m_psez. Keep this sequence
        ' aligned with CmdImpostaOrigineSezione.
        m_db.se3_reimposta_ca_in_opera(m_psez, False)
        m_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)

        Return String.Empty
    End Function

    Public Overrides Function PuoSospendere(ByVal info As IAppCmdInformazioni) As Boolean
        Return False
    End Function

    Public Overrides Function PuoEssereSospeso(ByVal info As IAppCmdInformazioni) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Each mouse point is returned as p.Arrotondato(2), as in the cable and bar copy, mirror and
    ''' shift commands.
    ''' </summary>
    Protected Overrides Function TrasformaPuntoDaMouse(ByVal p As G2dPunto) As G2dPunto
        Return p.Arrotondato(2)
    End Function
End Class
