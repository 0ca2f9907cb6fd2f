Partial Public Class LegStr

    ''' <summary>
    ''' Versors of the local system of a member, as VersoreSistemaLocaleAsta gives them (asse: 0-x
    ''' 1-y 2-z). vers gets the axis asse; vers1 and vers2, when given, get the next two axes in
    ''' turn (for asse = 2: x, then y). Pass Nothing for the ones not wanted.
    ''' </summary>
    Public Sub VersoriSistemaLocaleAsta(ByVal Punast As Integer, ByVal asse As Integer, ByVal vers() As Double, ByVal vers1() As Double, ByVal vers2() As Double)
        If vers IsNot Nothing Then VersoreSistemaLocaleAsta(Punast, asse, vers)
        If vers1 IsNot Nothing Then VersoreSistemaLocaleAsta(Punast, (asse + 1) Mod 3, vers1)
        If vers2 IsNot Nothing Then VersoreSistemaLocaleAsta(Punast, (asse + 2) Mod 3, vers2)
    End Sub

End Class
