' Shifts section m_psez by minus one picked point, so the picked location becomes the origin. It
' then runs the same two follow-up calls on that section that CmdTraslaSezione runs after its own
' shift.
Imports MideVan

Friend Class CmdImpostaOrigineSezione
    Inherits AppComandoPuntoMinicad
    Private m_db As DBTravPrec
    Private m_psez As Integer
    Friend Sub New(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal c As CtrMiniCad)
        MyBase.New(c, False, False)
        m_db = db
        m_psez = psez
    End Sub

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "Imposta origine sezione"
        End Get
    End Property

    Protected Overrides Function OnEsegui() As String
        Dim p As G2dPunto = PuntoReale
        Dim dx As Double = -p.x
        ' For example, picking (10, 4) shifts the section by (-10, -4).
        Dim dy As Double = -p.y
        m_db.se3_trasla_sezione(m_psez, dx, dy)
        ' These two calls come after the shift and act on the same m_psez. Keep this sequence
        ' aligned with CmdTraslaSezione.
        m_db.se3_reimposta_ca_in_opera(m_psez, False)
        m_db.se3_sezione_limiti(m_psez, String.Empty, "", 0)
        Return String.Empty
    End Function

End Class
