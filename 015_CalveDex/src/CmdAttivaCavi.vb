' Activates the cables inside the window the user picks on the given CtrMiniCad. It passes the
' window corners to cv3_attiva_cavi_rettangolo with True; CmdDisattivaCavi makes the same call
' with False.
Imports MideVan

Friend Class CmdAttivaCavi
    Inherits AppComandoFinestraMinicad
    Private m_db As DBTravPrec

    Friend Sub New(ByVal db As DBTravPrec, ByVal c As CtrMiniCad)
        MyBase.New(c, True, True)
        m_db = db

    End Sub

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "Attiva Cavi"
        End Get
    End Property

    Protected Overrides Function OnEsegui() As String
        Dim p1 As G2dPunto = PuntoRealeInfSin
        Dim p2 As G2dPunto = PuntoRealeSupDes
        ' The arguments are the x of both corners, then the y of both corners, then the flag. True
        ' marks this command as the activating one.
        m_db.cv3_attiva_cavi_rettangolo(p1.x, p2.x, p1.y, p2.y, True)

        Return String.Empty

    End Function


    Public Overrides Function PuoSospendere(ByVal info As IAppCmdInformazioni) As Boolean
        Return False
    End Function

    Public Overrides Function PuoEssereSospeso(ByVal info As IAppCmdInformazioni) As Boolean
        Return True
    End Function
End Class
