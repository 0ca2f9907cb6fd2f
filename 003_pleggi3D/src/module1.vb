''' <summary>
''' Writes a double's eight BitConverter bytes into a byte array, in place, at a given offset.
''' </summary>
Module module1
    Public Sub modificaDatiBin(ByVal dati() As Byte, ByVal punPos As Integer, ByVal valore As Double)
        Dim i As Integer
        Dim datiBin() As Byte = BitConverter.GetBytes(valore)
        For i = 0 To 7
            dati(punPos + i) = datiBin(i)
        Next i
    End Sub

End Module
