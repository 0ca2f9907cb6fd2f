''' <summary>
''' Comando per allineare una sezione lungo y.
''' </summary>
Friend Class CmdAllineaSezioneSup
    Inherits MideVan.AppComandoTesto
    '
    Private m_db As DBTravPrec
    '
    Private m_psez As Integer
    '
    Private m_y As Double
    '
    Friend Sub New(ByVal db As DBTravPrec, ByVal psez As Integer)
        MyBase.New(False)
        '
        Me.m_db = db
        '
        Me.m_psez = psez
        '
        Me.m_y = 0.0
    End Sub
    ''' <summary>
    ''' Nome del comando
    ''' </summary>
    Public Overrides ReadOnly Property Nome As String
        Get
            Return "Allinea sezione superiormente"
        End Get
    End Property
    ''' <summary>
    ''' Richiesta di inserimento della quota di allineamento.
    ''' </summary>
    Protected Overrides ReadOnly Property RichiestaTesto As String
        Get
            Return "Inserire la quota di allineamento per l'estradosso superiore."
        End Get
    End Property
    ''' <summary>
    ''' Realizza le verifiche sul testo.
    ''' </summary>
    Protected Overrides Function VerificaTesto(ByVal txtint As String, ByVal txtsep() As String _
                    , ByVal info As MideVan.IAppInfoComandi) As Boolean
        '
        Try
            ' Any level is accepted, including zero and negative values.
            Me.m_y = Double.Parse(txtint)
            '
        Catch ex As Exception
            Return False
        End Try
        '
        Return True
    End Function
    ''' <summary>
    ''' Traslazione della sezione allineata superiormente.
    ''' </summary>
    Protected Overrides Function OnEsegui() As String
        Dim trasy As Double
        Dim ksi As Double
        '
        ksi = Me.m_db.se3_estradosso_sup_(Me.m_psez)
        ' This shift brings the upper extrados to the typed level. Example: a top at 60 with a
        ' target of 50 gives -10. x is not moved.
        trasy = Me.m_y - ksi

        Call Me.m_db.se3_trasla_sezione(Me.m_psez, 0, trasy)
        Call Me.m_db.se3_reimposta_ca_in_opera(Me.m_psez, False)
        '
        Call Me.m_db.se3_sezione_limiti(Me.m_psez, String.Empty, "", 0)
        '
        Return String.Empty
    End Function
End Class
