' Assigns the cable type selected in the form's c_tca grid to what lies inside the window the user
' draws on the form's c_cad drawing. The selected row index and the window corners go to
' m_db.cv3_assegna_tipocavo_rettangolo.
Imports MideVan

Friend Class CmdAssegnaTipoCavo
    Inherits AppComandoFinestraMinicad
    Private m_db As DBTravPrec
    Private m_f As FormCavi
    Friend Sub New(ByVal db As DBTravPrec, ByVal f As FormCavi)
        MyBase.New(f.c_cad, True, True)
        m_db = db
        m_f = f
    End Sub

    Public Overrides ReadOnly Property Nome() As String
        Get
            Return "Assegna tipo cavo"
        End Get
    End Property

    Protected Overrides Function OnEsegui() As String
        Dim p1 As G2dPunto = PuntoRealeInfSin
        Dim p2 As G2dPunto = PuntoRealeSupDes

        Dim tip As Integer = -1
        ' GriSelRig is used directly as the type index. A negative row leaves tip at -1, so the
        ' command returns the error text before touching m_db.
        If m_f.c_tca.GriSelRig >= 0 Then tip = m_f.c_tca.GriSelRig
        If tip < 0 Then Return "Errore: occorre selezionare il tipo di cavo da assegnare."

        ' The corners are passed as the x pair first and then the y pair: p1.x, p2.x, p1.y, p2.y.
        m_db.cv3_assegna_tipocavo_rettangolo(p1.x, p2.x, p1.y, p2.y, tip)

        ' The empty string is returned on success; the error branch above returns a non-empty
        ' message instead.
        Return String.Empty

    End Function


    Public Overrides Function PuoSospendere(ByVal info As IAppCmdInformazioni) As Boolean
        Return False
    End Function

    Public Overrides Function PuoEssereSospeso(ByVal info As IAppCmdInformazioni) As Boolean
        Return True
    End Function
End Class
