' Helpers for small dense arrays: copying, filling, products, sums, and the cofactor, determinant
' and inverse of a 3x3 block. Most routines take an optional start index pi and end index pf,
' where pf = -1 means "up to the array's UBound", so callers can work on a 0-based or 1-based
' block inside a larger array. Arrays are reference types, so results written into a destination
' argument reach the caller even though it is declared ByVal. The 3x3 routines build on each
' other: complementoalgebrico3_ feeds determinante3_, and both feed inversa3_.
Namespace matrBan
Module MatrBanali
    Const TITOLOMSG As String = "MATRICI BAN"

    'Numero piccolo
    Const MB1_NULLO = 0.000001

    '**********************************************************************************
    '	*Subroutine di copia di vettori e matrici *
    '*********************************************************************************
    Sub copiaVettore(ByVal vetori() As Double, ByVal vetdes() As Double, Optional ByVal pi As Integer = 0, Optional ByVal pf As Integer = -1)
        Dim i As Integer

        ' With the default pf the last index comes from the source array, so vetdes must have a
        ' UBound at least as large as vetori.
        If pf = -1 Then pf = UBound(vetori)

        For i = pi To pf
            vetdes(i) = vetori(i)
        Next i
    End Sub

    Sub copiaQuadrata(ByVal matori(,) As Double, ByVal matdes(,) As Double, Optional ByVal pi As Integer = 0, Optional ByVal pf As Integer = -1)
        Dim i As Integer
        Dim j As Integer

        ' A single range pi..pf is used for both rows and columns, so only a square block is
        ' copied. Its size comes from the row bound of matori.
        If pf = -1 Then pf = UBound(matori, 1)

        For i = pi To pf
            For j = pi To pf
                matdes(i, j) = matori(i, j)
            Next j
        Next i
    End Sub

    '*************************************************************************************
    Function complementoalgebrico3_(ByVal mt1(,) As Double, ByVal rig As Integer, ByVal col As Integer, Optional ByVal pi As Integer = 0) As Double
        Dim i, j As Integer
        Dim a(1, 1) As Double
        Dim k As Integer
        Dim l As Integer

        Dim val1 As Double

        k = -1
        ' Copies the 2x2 minor into a, skipping row rig and column col. The counters k and l pack
        ' the remaining rows and columns into indices 0..1.
        For i = pi To pi + 2
            If i <> rig Then
                k += 1
                l = -1
                For j = pi To pi + 2
                    If j <> col Then
                        l += 1
                        a(k, l) = mt1(i, j)
                    End If
                Next j
            End If
        Next i
        ' Turns rig and col into 1-based positions inside the block before choosing the sign. For
        ' example, with pi = 0, rig = 0 and col = 1 they become 1 and 2; the sum 3 is odd, so the
        ' minor is negated.
        rig += 1 - pi : col += 1 - pi

        val1 = a(0, 0) * a(1, 1) - a(0, 1) * a(1, 0)

        If ((rig + col) Mod 2 <> 0) Then val1 = -val1

        Return val1
    End Function
    '***********************************************************************
    Function determinante3_(ByVal mt1(,) As Double, Optional ByVal pi As Integer = 0) As Double
        Dim i As Integer
        Dim det As Double

        det = 0
        For i = pi To pi + 2
            ' Laplace expansion along the row of index 1: each element of that row times its
            ' cofactor, summed.
            det += mt1(1, i) * complementoalgebrico3_(mt1, 1, i, pi)
        Next i

        determinante3_ = det
    End Function
    '*************************************************************************
    Function inversa3_(ByVal mt1(,) As Double, ByVal mt2(,) As Double, Optional ByVal pi As Integer = 0) As Integer
        Dim det As Double
        Dim i, j As Integer
        Dim ritorno As Integer

        ritorno = 1
        det = determinante3_(mt1, pi)
        If (Math.Abs(det) < 1.0E-20) Then
            ritorno = 0
        Else
            For i = pi To pi + 2
                For j = pi To pi + 2
                    ' The indices are swapped on the left: mt2(j, i) gets the cofactor of (i, j).
                    ' The inverse is the transposed cofactor matrix (the adjugate) divided by the
                    ' determinant.
                    mt2(j, i) = complementoalgebrico3_(mt1, i, j, pi) / det
                Next j
            Next i
        End If

        inversa3_ = ritorno
    End Function
    '*************************************************************************
    Function rigapercolonna_(ByVal mt1(,) As Double, ByVal mt2(,) As Double, ByVal rig As Integer, ByVal col As Integer, Optional ByVal pi As Integer = 0, Optional ByVal pf As Integer = -1) As Double
        Dim i As Integer
        Dim val As Double

        val = 0
        If pf = -1 Then
            pf = UBound(mt1, 2)
        End If
        ' When the range runs past the rows of mt2, a critical message box is shown instead and
        ' the result is 0.
        If pf > UBound(mt2, 1) Then
            MsgBox("Errore grave in rigapercolonna_ !", MsgBoxStyle.Critical)
        Else
            For i = pi To pf
                val = val + mt1(rig, i) * mt2(i, col)
            Next i
        End If

        rigapercolonna_ = val
    End Function
    '*******************************************************************************
    '  Matrice per vettore
    '*******************************************************************************
    'Calcola vt2 = mt1 * vt1
    Sub matricepervettore(ByVal mt1(,) As Double, ByVal vt1() As Double, ByVal vt2() As Double, Optional ByVal pi As Integer = 0, Optional ByVal ifr As Integer = -1, _
                           Optional ByVal ifc As Integer = -1)
        Dim i, j As Integer

        If ifr = -1 Then ifr = UBound(mt1, 1)
        If ifc = -1 Then ifc = UBound(mt1, 2)

        For i = pi To ifr
            ' vt2(i) is cleared and then accumulated while vt1 is still being read, so vt2 must be
            ' a different array from vt1.
            vt2(i) = 0
            For j = pi To ifc
                vt2(i) = vt2(i) + mt1(i, j) * vt1(j)
            Next j
        Next i
    End Sub
    '***************************************************************************************
    Sub azzera(ByVal mat() As Double, Optional ByVal valore As Double = 0)
        Dim i As Integer

        ' This overload always covers the whole array from LBound and has no pi argument, unlike
        ' the others.
        For i = LBound(mat) To UBound(mat)
            mat(i) = valore
        Next i
    End Sub

    Sub azzera(ByVal mat(,) As Double, Optional ByVal valore As Double = 0, Optional ByVal pi As Integer = 0)
        Dim i, j As Integer

        For i = pi To UBound(mat, 1)
            For j = pi To UBound(mat, 2)
                mat(i, j) = valore
            Next j
        Next i
    End Sub

    Sub azzera(ByVal mat(,,) As Double, Optional ByVal valore As Double = 0, Optional ByVal pi As Integer = 0)
        Dim i, j, k As Integer

        For i = pi To UBound(mat, 1)
            For j = pi To UBound(mat, 2)
                For k = pi To UBound(mat, 3)
                    mat(i, j, k) = valore
                Next k
            Next j
        Next i
    End Sub

    ''' <summary>
    ''' The only fill overload with an end index. pf = -1 means up to UBound(mat).
    ''' </summary>
    Sub azzera(ByVal mat() As Integer, Optional ByVal valore As Integer = 0, Optional ByVal pi As Integer = 0, Optional ByVal pf As Integer = -1)
        Dim i As Integer

        If pf = -1 Then pf = UBound(mat)

        For i = pi To pf
            mat(i) = valore
        Next i
    End Sub

    Sub azzera(ByVal mat(,) As Integer, Optional ByVal valore As Integer = 0, Optional ByVal pi As Integer = 0)
        Dim i, j As Integer

        For i = pi To UBound(mat, 1)
            For j = pi To UBound(mat, 2)
                mat(i, j) = valore
            Next j
        Next i
    End Sub

    Sub azzera(ByVal mat(,,) As Integer, Optional ByVal valore As Integer = 0, Optional ByVal pi As Integer = 0)
        Dim i, j, k As Integer

        For i = pi To UBound(mat, 1)
            For j = pi To UBound(mat, 2)
                For k = pi To UBound(mat, 3)
                    mat(i, j, k) = valore
                Next k
            Next j
        Next i
    End Sub
    '-----------------------------------------------------------------------
    Sub azzera(ByVal mat() As String, Optional ByVal stringa As String = "", Optional ByVal pi As Integer = 0)
        Dim i As Integer

        For i = pi To UBound(mat)
            mat(i) = stringa
        Next i
    End Sub

    Sub azzera(ByVal mat(,) As String, Optional ByVal stringa As String = "", Optional ByVal pi As Integer = 0)
        Dim i, j As Integer

        For i = pi To UBound(mat, 1)
            For j = pi To UBound(mat, 2)
                mat(i, j) = stringa
            Next j
        Next i
    End Sub

    Sub azzera(ByVal mat(,,) As String, Optional ByVal stringa As String = "", Optional ByVal pi As Integer = 0)
        Dim i, j, k As Integer

        For i = pi To UBound(mat, 1)
            For j = pi To UBound(mat, 2)
                For k = pi To UBound(mat, 3)
                    mat(i, j, k) = stringa
                Next k
            Next j
        Next i
    End Sub

    '**************************************************************************
    Function kronecker_(ByVal i As Integer, ByVal j As Integer) As Double
        ' Returns 1 when i = j and 0 otherwise, as a Double so it can be used directly in
        ' floating-point sums.
        If i = j Then Return 1
        Return 0
    End Function
    '********************************************************************************************
    'Copia un vettore su una colonna della matrice
    '*******************************************************************************************
    Sub copiaVettoreSuColonna(ByVal vettore() As Double, ByVal matrice(,) As Double, ByVal col As Integer, _
                              Optional ByVal pi As Integer = 0, Optional ByVal pf As Integer = -1)
        Dim i As Integer

        ' The default end comes from the vector, so matrice needs at least as many rows as vettore
        ' has elements, starting from pi.
        If pf = -1 Then pf = UBound(vettore)
        For i = pi To pf
            matrice(i, col) = vettore(i)
        Next i
    End Sub
    '*******************************************************************************************
    ' Prodotto matriciale mp = m1*m2
    '*******************************************************************************************
    Sub prodottoQuadrate(ByVal m1(,) As Double, ByVal m2(,) As Double, ByVal mp(,) As Double, Optional ByVal pi As Integer = 0, Optional ByVal pf As Integer = -1)
        'mp=m1*m2
        Dim i, j, k As Integer

        If pf = -1 Then pf = UBound(m1, 1)
        For i = pi To pf
            For j = pi To pf
                ' mp(i, j) is cleared and then accumulated while rows of m1 and columns of m2 are
                ' still needed. mp therefore must not be the same array as m1 or m2.
                mp(i, j) = 0
                For k = pi To pf
                    mp(i, j) += m1(i, k) * m2(k, j)
                Next k
            Next j
        Next i
    End Sub
    '********************************************************************************************
    Sub sommaQuadrate(ByVal m1(,) As Double, ByVal m2(,) As Double, ByVal mdest(,) As Double, Optional ByVal pi As Integer = 0, Optional ByVal pf As Integer = -1)
        'mdest=m1+m2
        Dim i, j As Integer

        If pf = -1 Then pf = UBound(m1, 1)
        For i = pi To pf
            For j = pi To pf
                ' Each element is read before its own position is written, so mdest may be the
                ' same array as m1 or m2.
                mdest(i, j) = m1(i, j) + m2(i, j)
            Next j
        Next i
    End Sub
    '********************************************************************************************

End Module
End Namespace
