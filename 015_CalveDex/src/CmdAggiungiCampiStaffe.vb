''' <summary>
''' Comando per l'aggiunta multipla di campi staffe trave.
''' </summary>
Friend Class CmdAggiungiCampiStaffe
    Inherits MideVan.AppComandoTesto


    ''' <summary>
    ''' Lengths are kept in m_lc: VerificaTesto fills it from the entered text and OnEsegui reads
    ''' it.
    ''' </summary>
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
            Return "Aggiungi campi staffe multipli"
        End Get
    End Property

    ''' <summary>
    ''' Richiesta di inserimento della domanda per gestire l'inserimento.
    ''' </summary>
    Protected Overrides ReadOnly Property RichiestaTesto As String
        Get
            Return "Inserire le lunghezze dei campi."
        End Get
    End Property

    ''' <summary>
    ''' Every space-separated token must parse as a Double above zero, or the whole input is
    ''' rejected; "50 100" gives m_lc = {50, 100}.
    ''' </summary>
    Protected Overrides Function VerificaTesto(ByVal txtint As String, ByVal txtsep() As String _
                    , ByVal info As MideVan.IAppInfoComandi) As Boolean
        '
        If txtsep.Length <= 0 Then Return False
        ' ReDim sizes m_lc to the token count and drops earlier values, so lengths from a previous
        ' input never carry into this one.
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
    ''' Fields are chained end to end. With no field yet, the first starts at the xi returned by
    ''' ln3_estremi_x_intera_trave; otherwise it starts at st2_Xca2 of the last field. With that
    ''' value at 300 and lengths 50 and 100, the calls are (300, 350) and (350, 450).
    ''' </summary>
    Protected Overrides Function OnEsegui() As String
        '
        Dim xi, xf As Double
        '
        If Me.m_db.st2_nrocam <= 0 Then
            '
            Call Me.m_db.ln3_estremi_x_intera_trave(xi, xf)
            '
        Else
            '
            xi = Me.m_db.st2_Xca2(Me.m_db.st2_nrocam - 1)
            '
        End If
        '
        For ndo As Integer = 0 To Me.m_lc.Length - 1
            ' The cap of 200 is checked before each addition, so fields already added in this run
            ' are kept when the cap is hit.
            If Me.m_db.st2_nrocam >= 200 Then Return "Raggiunto il numero massimo di campi staffe."
            xf = xi + Me.m_lc(ndo)
            '
            Call Me.m_db.st3_aggiungi_campo(xi, xf)
            '
            xi = xf
        Next
        '
        Return String.Empty
    End Function

End Class
