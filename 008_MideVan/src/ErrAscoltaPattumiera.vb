''' <summary>
''' Listener for the base interface that drops every report. All its members are private interface
''' implementations, so they can be reached only through an IErrAscoltatore reference, such as the
''' one Err.PattumieraErrori returns. The Errore overloads and AzzeraErrori do nothing, and
''' NumeroErrori has an empty Get, which in Visual Basic returns the type's default value, 0; a
''' caller that checks the count therefore sees no errors.
''' </summary>
Public NotInheritable Class ErrAscoltaPattumiera
    Implements IErrAscoltatore

    Private Sub azzeraerrori() Implements IErrAscoltatore.AzzeraErrori
    End Sub

    Private Sub errore(ByVal testo As String, Optional ByVal liv As LivelloErrore = LivelloErrore.Normale) _
        Implements IErrAscoltatore.Errore
    End Sub

    Private Sub errore1(ByVal testo As String, ByVal titolo As String, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatore.Errore
    End Sub

    ''' <summary>
    ''' Empty getter: the implicit default return gives 0 on every read.
    ''' </summary>
    Private ReadOnly Property numeroerrori() As Integer _
        Implements IErrAscoltatore.NumeroErrori
        Get
        End Get
    End Property

End Class

'#############################################################################################

Public NotInheritable Class ErrAscoltaEstesoPattumiera
    Implements IErrAscoltatoreEsteso

    ''' <summary>
    ''' ErrAscoltaEstesoPattumiera repeats the same do-nothing pattern for IErrAscoltatoreEsteso:
    ''' each typed report overload is empty, so no text is built, no exception is thrown and nothing
    ''' is counted.
    ''' </summary>
    Private Sub azzeraerrori() Implements IErrAscoltatore.AzzeraErrori
    End Sub

    Private Sub errore(ByVal testo As String, Optional ByVal liv As LivelloErrore = LivelloErrore.Normale) _
        Implements IErrAscoltatore.Errore
    End Sub

    Private Sub errore1(ByVal testo As String, ByVal titolo As String, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatore.Errore
    End Sub

    ''' <summary>
    ''' Also reads 0, like the base listener above that discards reports.
    ''' </summary>
    Private ReadOnly Property numeroerrori() As Integer _
        Implements IErrAscoltatore.NumeroErrori
        Get
        End Get
    End Property

    ''' <summary>
    ''' The lower-case and numbered names matter only inside this class; callers use the interface
    ''' names given in the Implements clauses.
    ''' </summary>
    Private Sub erroretestoinadatto(ByVal s As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreTestoInadatto
    End Sub

    Private Sub erroretestoinadatto1(ByVal s As String, ByVal titolo As String, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatoreEsteso.ErroreTestoInadatto
    End Sub

    Private Sub erronumeroinadatto(ByVal v As Double, ByVal g As UMisGrandezza, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatoreEsteso.ErroreNumeroInadatto
    End Sub

    Private Sub erronumeroinadatto1(ByVal v As Double, ByVal g As UMisGrandezza, _
        ByVal titolo As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroInadatto
    End Sub

    Private Sub erroreindiceinadatto(ByVal i As Integer, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreIndiceInadatto
    End Sub

    Private Sub erroreindiceinadatto1(ByVal i As Integer, ByVal titolo As String, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatoreEsteso.ErroreIndiceInadatto
    End Sub

    Private Sub erronumerooltrelimitesup(ByVal v As Double, ByVal vmax As Double, _
        ByVal g As UMisGrandezza, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
    End Sub

    Private Sub erronumerooltrelimitesup1(ByVal v As Double, ByVal vmax As Double, _
        ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
    End Sub

    ''' <summary>
    ''' The msg overloads are empty as well; msg is neither formatted nor stored.
    ''' </summary>
    Private Sub errnumerooltrelimitesup(ByVal msg As String, ByVal v As Double, _
        ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
    End Sub

    Private Sub errnumerooltrelimitesup1(ByVal msg As String, ByVal v As Double, _
        ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal titolo As String, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteSup
    End Sub

    Private Sub erronumerooltrelimiteinf(ByVal v As Double, ByVal vmin As Double, _
        ByVal g As UMisGrandezza, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
    End Sub

    Private Sub erronumerooltrelimiteinf1(ByVal v As Double, ByVal vmin As Double, _
        ByVal g As UMisGrandezza, ByVal titolo As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
    End Sub

    ''' <summary>
    ''' liv is Optional here with the default Normale, as in the other implementations of this
    ''' overload.
    ''' </summary>
    Private Sub errnumerooltrelimiteinf(ByVal msg As String, ByVal v As Double, _
        ByVal vmin As Double, ByVal g As UMisGrandezza, Optional ByVal liv As LivelloErrore = LivelloErrore.Normale) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
    End Sub

    Private Sub errnumerooltrelimiteinf1(ByVal msg As String, ByVal v As Double, _
        ByVal vmin As Double, ByVal g As UMisGrandezza, ByVal titolo As String, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiteInf
    End Sub

    Private Sub erronumerooltrelimiti(ByVal v As Double, ByVal vmin As Double, _
        ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
    End Sub

    Private Sub erronumerooltrelimiti1(ByVal v As Double, ByVal vmin As Double, _
        ByVal vmax As Double, ByVal g As UMisGrandezza, ByVal titolo As String, _
        ByVal liv As LivelloErrore) Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
    End Sub

    Private Sub errnumerooltrelimiti(ByVal msg As String, ByVal v As Double, _
        ByVal vmin As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, _
        Optional ByVal liv As LivelloErrore = LivelloErrore.Normale) Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
    End Sub

    ''' <summary>
    ''' Like every other member of this class it returns at once, so the object holds no state at
    ''' all.
    ''' </summary>
    Private Sub errnumerooltrelimiti1(ByVal msg As String, ByVal v As Double, _
        ByVal vmin As Double, ByVal vmax As Double, ByVal g As UMisGrandezza, _
        ByVal titolo As String, ByVal liv As LivelloErrore) _
        Implements IErrAscoltatoreEsteso.ErroreNumeroOltreLimiti
    End Sub

End Class

'#############################################################################################
