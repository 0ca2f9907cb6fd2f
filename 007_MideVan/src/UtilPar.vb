Imports System.Threading.Tasks

''' <summary>
''' Esecuzione di un insieme di azioni indipendenti, in sequenza o in parallelo.
''' </summary>
Public Module UtilPar

    ''' <summary>
    ''' Esegue le azioni: in parallelo se parallelo è vero (attendendo al più timeout millisecondi,
    ''' se indicato), altrimenti una dopo l'altra. Restituisce falso, e lo segnala a erras, se
    ''' un'azione solleva un'eccezione o se il tempo massimo scade.
    ''' </summary>
    Public Function Esegui(ByVal azioni As IEnumerable(Of Action), ByVal parallelo As Boolean, ByVal timeout As Integer?, ByVal erras As IErrAscoltatore) As Boolean
        Dim lista As List(Of Action) = azioni.Where(Function(a) a IsNot Nothing).ToList()
        Try
            If parallelo AndAlso lista.Count > 1 Then
                Dim t As Task = Task.Run(Sub() Parallel.ForEach(lista, Sub(a) a()))
                If timeout.HasValue Then
                    If Not t.Wait(timeout.Value) Then
                        If erras IsNot Nothing Then erras.Errore("Calcolo interrotto: tempo massimo superato.", Err.LivelloErrore.Critico)
                        Return False
                    End If
                Else
                    t.Wait()
                End If
            Else
                For Each a As Action In lista
                    a()
                Next
            End If
            Return True
        Catch ex As Exception
            Dim e As Exception = If(TypeOf ex Is AggregateException AndAlso ex.InnerException IsNot Nothing, ex.InnerException, ex)
            If erras IsNot Nothing Then erras.Errore(e.Message, Err.LivelloErrore.Critico)
            Return False
        End Try
    End Function

End Module
