' Deletes the bars of the section at abscissa m_x that lie inside the picked window, through
' fr3_elimina_ferri_rettangolo. Only the section and the window decide what is removed.
Imports MideVan

Friend Class CmdEliminaFerri
    Inherits AppComandoFinestraMinicad
    Private m_db As DBTravPrec
    Private m_x As Double 'sezione dei ferri
    Friend Sub New(ByVal db As DBTravPrec, ByVal x As Double, ByVal c As CtrMiniCad)
        MyBase.New(c, True, True)
        m_db = db
        m_x = x
    End Sub

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "Elimina Cavi"
        End Get
    End Property

    Protected Overrides Function OnEsegui() As String
        Dim p1 As G2dPunto = PuntoRealeInfSin
        Dim p2 As G2dPunto = PuntoRealeSupDes
        ' The section value comes first, then the corner x pair and the corner y pair.
        m_db.fr3_elimina_ferri_rettangolo(m_x, p1.x, p2.x, p1.y, p2.y)

        Return String.Empty

    End Function


    Public Overrides Function PuoSospendere(ByVal info As IAppCmdInformazioni) As Boolean
        Return False
    End Function

    Public Overrides Function PuoEssereSospeso(ByVal info As IAppCmdInformazioni) As Boolean
        Return True
    End Function
End Class
