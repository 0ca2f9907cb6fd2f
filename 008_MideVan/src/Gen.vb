''' <summary>
''' Funzioni generiche di uso comune: massimo, scambio e operatori di confronto costruiti sul
''' confronto predefinito del tipo (IComparable(Of T) o IComparable).
''' </summary>
Public Module Gen

  ''' <summary>Restituisce il maggiore dei due valori (il primo se sono uguali).</summary>
  Public Function Max(Of T)(ByVal a As T, ByVal b As T) As T
    If Comparer(Of T).Default.Compare(b, a) > 0 Then Return b
    Return a
  End Function

  ''' <summary>Scambia i due valori.</summary>
  Public Sub Scambia(Of T)(ByRef a As T, ByRef b As T)
    Dim c As T = a
    a = b
    b = c
  End Sub

  ''' <summary>
  ''' Operatore minore. Come nel confronto predefinito, Nothing è minore di ogni altro oggetto.
  ''' </summary>
  Public Function OperatoreMinore(Of T)(ByVal a As T, ByVal b As T) As Boolean
    Return Comparer(Of T).Default.Compare(a, b) < 0
  End Function

  Public Function OperatoreMaggiore(Of T)(ByVal a As T, ByVal b As T) As Boolean
    Return Comparer(Of T).Default.Compare(a, b) > 0
  End Function

  Public Function OperatoreMinoreUguale(Of T)(ByVal a As T, ByVal b As T) As Boolean
    Return Comparer(Of T).Default.Compare(a, b) <= 0
  End Function

  Public Function OperatoreMaggioreUguale(Of T)(ByVal a As T, ByVal b As T) As Boolean
    Return Comparer(Of T).Default.Compare(a, b) >= 0
  End Function

End Module
