''' <summary>
''' Comando per l'aggiunta multipla di conci.
''' </summary>
Friend Class CmdAggiungiConci
    Inherits MideVan.AppComandoTesto


    Private m_db As DBTravPrec
    '
    '
    Private m_lc(-1) As Double


    Friend Sub New(ByVal db As DBTravPrec)
        MyBase.New(False)
        '
        Me.m_db = db
        '

    End Sub

    Public Overrides ReadOnly Property Nome As String
        Get
            Return "Aggiungi conci multipli"
        End Get
    End Property

    ''' <summary>
    ''' Richiesta di inserimento della domanda per gestire l'inserimento.
    ''' </summary>
    Protected Overrides ReadOnly Property RichiestaTesto As String
        Get
            Return "Inserire le lunghezze dei conci."
        End Get
    End Property

    ''' <summary>
    ''' The same rule applies as for stirrup fields: each token must be a Double above zero, and one
    ''' bad token rejects the whole list. ReDim first clears lengths left from an earlier input.
    ''' </summary>
    Protected Overrides Function VerificaTesto(ByVal txtint As String, ByVal txtsep() As String _
                    , ByVal info As MideVan.IAppInfoComandi) As Boolean
        '
        If txtsep.Length <= 0 Then Return False
        ReDim m_lc(txtsep.Length - 1)
        Try
            For i As Integer = 0 To txtsep.Length - 1
                m_lc(i) = Double.Parse(txtsep(i))
                If m_lc(i) <= 0 Then Return False
            Next
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Each length becomes one concio through ln3_aggiungi_concio, with 0 for its first two
    ''' arguments; "120 80" gives the calls (0, 0, 120) and (0, 0, 80). The cap of 100 on ln2_ninter
    ''' is checked before each call, so conci added earlier in the run are kept.
    ''' </summary>
    Protected Overrides Function OnEsegui() As String
        '
        For ndo As Integer = 0 To Me.m_lc.Length - 1
            If Me.m_db.ln2_ninter >= 100 Then Return "Raggiunto il numero massimo di conci."
            Call Me.m_db.ln3_aggiungi_concio(0, 0, Me.m_lc(ndo))
        Next
        '
        Return String.Empty
    End Function

End Class
