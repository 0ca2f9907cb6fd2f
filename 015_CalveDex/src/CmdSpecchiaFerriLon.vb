' Mirrors the bars found inside a window on the form's c_cad_trv drawing. The indices come from
' fr3_barre_presenti_rettangolo_, which takes no section abscissa, and are then handed to
' fr3_specchia_barre_indici_.
Imports MideVan

Friend Class CmdSpecchiaFerriLon
    Inherits AppComandoFinestraMinicad
    Private m_db As DBTravPrec
    Private m_f As FormFerri
    ''' <summary>
    ''' Starts empty and is filled only by the first execution.
    ''' </summary>
    Private m_ind() As Integer = {}
    Friend Sub New(ByVal db As DBTravPrec, ByVal f As FormFerri)
        MyBase.New(f.c_cad_trv, True, True)
        m_db = db
        m_f = f
    End Sub

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "Specchia barre"
        End Get
    End Property

    Protected Overrides Function OnEsegui() As String

        ' Only the first execution reads the window. Later executions mirror the same m_ind set
        ' again.
        If NumeroEsecuzioni = 0 Then
            Dim p1 As G2dPunto = PuntoRealeInfSin
            Dim p2 As G2dPunto = PuntoRealeSupDes
            m_ind = m_db.fr3_barre_presenti_rettangolo_(p1.x, p1.y, p2.x, p2.y)
        End If
        ' Only the indices are passed, with no axis or point, so the window decides nothing beyond
        ' which bars are affected.
        m_db.fr3_specchia_barre_indici_(m_ind)

        Return String.Empty

    End Function


    Public Overrides Function PuoSospendere(ByVal info As IAppCmdInformazioni) As Boolean
        Return False
    End Function

    Public Overrides Function PuoEssereSospeso(ByVal info As IAppCmdInformazioni) As Boolean
        Return True
    End Function
End Class
