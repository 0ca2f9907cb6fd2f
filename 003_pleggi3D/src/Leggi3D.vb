Imports p_leggi3D.VarBan
Public Class LegVin
#Region "Variabili"
    Dim TITOLOMSG As String = "LEGGI VINCOLI"
    Public Const V3D001 As Integer = 500
    Public nrovin As Integer = 0
    Public tipvin(V3D001) As Char
    Public desvin(V3D001) As String
    Public datvin(V3D001, 7) As Double
Public Sub LeggiVincoli(ByVal dirlav As String, Optional ByRef ritorno As Integer = 1)
    ritorno = 1
    Dim letto As String
    Dim i As Integer
    Try
        Using leggo As New IO.StreamReader(dirlav & "\vincoli_")
            letto = leggo.ReadLine
            nrovin = VarieBanali.Valore_(letto, " ")
            ' The arrays are declared with upper bound V3D001, so indexes 0 to 500 exist; a count
            ' above 500 is rejected before any record is stored.
            If nrovin > UBound(tipvin) Then
                leggo.Close()
                GoTo ERRORE2
            End If
            For i = 0 To nrovin - 1
                letto = leggo.ReadLine
                datvin(i, 0) = VarieBanali.Valore_(letto, " ")
                datvin(i, 1) = VarieBanali.Valore_(letto, " ")
                datvin(i, 2) = VarieBanali.Valore_(letto, " ")
                tipvin(i) = Trim(VarieBanali.Valore_(letto, " "))
                desvin(i) = Trim(VarieBanali.Valore_(letto, " "))
                letto = leggo.ReadLine
                datvin(i, 3) = VarieBanali.Valore_(letto, " ")
                datvin(i, 4) = VarieBanali.Valore_(letto, " ")
                datvin(i, 5) = VarieBanali.Valore_(letto, " ")
                datvin(i, 6) = VarieBanali.Valore_(letto, " ")
                datvin(i, 7) = VarieBanali.Valore_(letto, " ")
            Next
            leggo.Close()
        End Using
    Catch TRY_ex As Exception
        nrovin = 0
        ' False converts to 0 here, so callers get 1 on success and 0 on failure.
        ritorno = False
        MsgBox("Errore in lettura del file VINCOLI_ (vincoli esterni)." & Chr(13) & "Try: " & TRY_ex.Message, MsgBoxStyle.Information, TITOLOMSG)
        Return
    End Try
    Return
ERRORE2:
    nrovin = 0
    ritorno = False
    MsgBox("Errore in lettura dei vincoli esterni: superato il dimensionamento massimo.", MsgBoxStyle.Information, TITOLOMSG)
    Return
End Sub
#End Region
End Class
#Region "Procedure private"
Namespace utl
Module Utili_private
Public Sub ComponiNomeFileBin(ByVal dirlav As String, ByVal base As String, ByVal nomcas As Integer, ByRef nomebin As String, Optional ByVal tipo As Byte = 2)
    nomebin = Trim(Str(nomcas))
    If (tipo = 0) Then
        base = base + "_"
    ElseIf (tipo = 1) Then
        base = base + "c"
    End If
    ' Example: nomcas 7, base "mat", tipo 0 gives dirlav\mat_007.bin; Str adds a leading space
    ' that Trim strips, and numbers of four or more digits get no padding.
    nomebin = dirlav + "\" + base + StrDup(Math.Max(0, 3 - Len(nomebin)), "0") + nomebin + ".bin"
End Sub
End Module
End Namespace
#End Region
