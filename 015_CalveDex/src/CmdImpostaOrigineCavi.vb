' Shifts the cables through cv3_trasla_cavi by minus one picked point, so the picked location is
' carried to the origin.
Imports MideVan

Friend Class CmdImpostaOrigineCavi
    Inherits AppComandoPuntoMinicad
    Private m_db As DBTravPrec
    Friend Sub New(ByVal db As DBTravPrec, ByVal c As CtrMiniCad)
        MyBase.New(c, False, False)
        m_db = db
    End Sub

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "Imposta origine sezione"
        End Get
    End Property

    Protected Overrides Function OnEsegui() As String
        Dim p As G2dPunto = PuntoReale
        ' Negating the point gives the shift; for example, picking (12.5, -3) yields dx = -12.5
        ' and dy = 3.
        Dim dx As Double = -p.x
        Dim dy As Double = -p.y
        m_db.cv3_trasla_cavi(dx, dy)
        Return String.Empty
    End Function

End Class
