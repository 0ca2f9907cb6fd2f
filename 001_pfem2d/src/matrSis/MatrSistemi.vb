Imports p_fem2d.matrBan.MatrBanali
Imports p_fem2d.VarBan.VarieBanali
Namespace matrSis
Module MatrSistemi
    Const TITOLOMSG As String = "MATRICI"
    ''' <summary>
    ''' Absolute threshold shared by the pivot search and the U diagonal check in inversaDaLu; it
    ''' does not scale with the size of the entries.
    ''' </summary>
    Const MS1_NULLO As Double = 0.000001 '10 ^ -6

    '+++++++++++++++++++++++++++++++
    '  PROCEDURE CHE OPERANO SU
    '  MATRICI QUADRATE E SISTEMI
    '----------------------------------------
    Sub fattorizzazioneLu(ByVal mf_A As Double(,), ByVal mf_UL As Double(,), ByVal mf_P As Integer(), ByVal mf_nr As Integer, ByRef ritorno As Integer, Optional ByVal pi As Integer = 0)
        'FATTORIZZAZIONE LU DI UNA MATRICE A (ORDINE mf_nr)
        'ott: procedura ottimizzata
        'OUT: UL matrice di lavoro contenente L e U
        '   : P  vettore delle permutazioni in 0,1,...N-1
        'ritorno=1 OK, =0 errore
        Dim k, i, j As Integer
        Dim max As Integer
        Dim a2 As Double
        ritorno = 1

        ' Writes 1 into A and 2 into UL at the same cell: if they read back different, A and UL
        ' are separate arrays and A is copied into UL; if equal, UL is A and is factored in place.
        ' A(pi,pi) is restored on both paths.
        a2 = mf_A(pi, pi)                           'dato e ricanc
        mf_A(pi, pi) = 1
        mf_UL(pi, pi) = 2

        If mf_A(pi, pi) <> mf_UL(pi, pi) Then       ' caso matrice identica ad A
            mf_A(pi, pi) = a2                       ' l'origine della sottomatrice dee restare
            copiaQuadrata(mf_A, mf_UL, pi, mf_nr + pi - 1)
        Else
            mf_A(pi, pi) = a2
        End If
        ' Indices run from pi to mf_nr+pi-1, so with pi=1 and mf_nr=3 rows 1..3 are used. The last
        ' column gets no pivot search; its diagonal is checked only in fattorizzLuSoluzione.
        For j = pi To mf_nr + pi - 2                            'LOOP COLONNE
            a2 = 0
            For i = j To mf_nr + pi - 1                         'RICERCA DEL PIVOT 
                If Math.Abs(mf_UL(i, j)) > a2 Then
                    max = i
                    a2 = Math.Abs(mf_UL(i, j))
                End If
            Next
            If Math.Abs(a2) < MS1_NULLO Then                    'SISTEMA SINGOLARE
                MsgBox("SISTEMA SINGOLARE.", , "ERRORE !")
                ritorno = 0
                Exit Sub
            End If
            ' P(j) is the row swapped with j at step j, not a final ordering, so swaps must be
            ' replayed in increasing j.
            mf_P(j) = max
            If max <> j Then
                ' Swapping starts at column j, so multipliers already stored in earlier columns
                ' stay in place. fattorizzLuSoluzione therefore applies each swap before
                ' eliminating with that column.
                For k = j To mf_nr + pi - 1
                    scambio(mf_UL(max, k), mf_UL(j, k))
                Next
            End If
            For i = j + 1 To mf_nr + pi - 1                     'LOOP DI RIDUZIONE
                ' Rows whose entry is below 1e-8 get a zero multiplier and are not reduced.
                If Math.Abs(mf_UL(i, j)) > 0.00000001 Then
                    ' The multiplier is stored below the diagonal as L, whose unit diagonal is
                    ' implicit. For example, 3/6 stores 0.5.
                    a2 = mf_UL(i, j) / mf_UL(j, j)
                    mf_UL(i, j) = a2
                    For k = j + 1 To mf_nr + pi - 1
                        mf_UL(i, k) = mf_UL(i, k) - a2 * mf_UL(j, k)
                    Next
                Else
                    mf_UL(i, j) = 0
                End If
            Next
            If mf_UL(j, j) = 0 Then
                MsgBox("SISTEMA SINGOLARE.", MsgBoxStyle.Critical, TITOLOMSG)
                ritorno = 0
                Exit Sub
            End If
        Next
    End Sub
    Sub fattorizzLuSoluzione(ByVal mf_UL As Double(,), ByVal mf_P As Integer(), ByVal mf_b As Double(), ByVal mf_x As Double(), ByVal mf_nr As Integer, ByRef ritorno As Integer, Optional ByVal pi As Integer = 0)
        'SOLUZIONE DI UN SISTEMA LU GIA FATTORIZZATO
        'IN : UL  matrice gia fattorizzata
        '  P vettore delle permutazioni PA=LU
        'OUT : x soluzione x(mf_nr)
        Dim j, k, i As Integer
        ritorno = 1
        ' mf_b is permuted and reduced in place, so the caller's right-hand side is overwritten.
        For j = pi To mf_nr + pi - 2
            If mf_P(j) <> j Then scambio(mf_b(mf_P(j)), mf_b(j))
            For i = j + 1 To mf_nr + pi - 1
                mf_b(i) = mf_b(i) - mf_b(j) * mf_UL(i, j)
            Next
        Next
        ' Skips back substitution when mf_nr is 0.
        If mf_nr > 0 Then
            If mf_UL(mf_nr + pi - 1, mf_nr + pi - 1) = 0 Then
                MsgBox("SISTEMA SINGOLARE.", MsgBoxStyle.Exclamation, TITOLOMSG)
                ritorno = 0
                Exit Sub
            Else
                mf_x(mf_nr + pi - 1) = mf_b(mf_nr + pi - 1) / mf_UL(mf_nr + pi - 1, mf_nr + pi - 1)
            End If
        End If
        For j = mf_nr + pi - 2 To pi Step -1
            If mf_UL(j, j) = 0 Then
                MsgBox("SISTEMA SINGOLARE.", MsgBoxStyle.Exclamation, TITOLOMSG)
                ritorno = 0
                Exit Sub
            Else
                mf_x(j) = 0
                For k = j + 1 To mf_nr + pi - 1
                    mf_x(j) = mf_x(j) + mf_UL(j, k) * mf_x(k)
                Next
                mf_x(j) = (mf_b(j) - mf_x(j)) / mf_UL(j, j)
            End If
        Next
    End Sub
    Sub inversaIterativaDaApprossimata(ByVal mf_A As Double(,), ByVal mf_xk1 As Double(,), ByVal mf_nr As Integer, ByVal maxcicli As Integer, ByVal errore As Double, ByVal mf_xk0 As Double(,), ByVal mf_R As Double(,), ByRef ritorno As Integer, Optional ByVal pi As Integer = 0)
        'inversa iterativa di
        'approssimata per metodo iterativo inverso
        'Xk+1=(2I-Xk *A)k
        'IN:A e Xki
        'OUT: Xk tale che [mf_xk1]*A-I<=Errore
        'Per i metodi diretti X0 puo essere ottenuta come inversa di LU
        Dim trovato As Integer
        ritorno = 1
        ' Each pass computes Xk+1 = Xk(2I - A*Xk). mf_xk1 must hold the starting estimate on
        ' entry, and mf_xk0 and mf_R are work matrices.
        For k As Integer = 0 To (maxcicli - 1)
            copiaQuadrata(mf_xk1, mf_xk0, pi, mf_nr + pi - 1)                               'xk0=xk1
            prodottoQuadrate(mf_A, mf_xk0, mf_R, pi, mf_nr + pi - 1)                        'r0=Axko
            For i As Integer = pi To mf_nr + pi - 1
                For j As Integer = pi To mf_nr + pi - 1
                    mf_R(i, j) = kronecker_(i, j) - mf_R(i, j)                              'r0=I-Axk0=R0
                Next
            Next
            prodottoQuadrate(mf_xk0, mf_R, mf_xk1, pi, mf_nr + pi - 1)                      'xk1=xk0r0
            sommaQuadrate(mf_xk1, mf_xk0, mf_xk1, pi, mf_nr + pi - 1)                       ' xk1=xk0+xk0r0
            prodottoQuadrate(mf_xk1, mf_A, mf_R, pi, mf_nr + pi - 1)                        'R0=Xk1*A troncamanto
            trovato = 0
            For i As Integer = pi To mf_nr + pi - 1
                For j As Integer = pi To mf_nr + pi - 1
                    If Math.Abs(mf_R(i, j) - kronecker_(i, j)) > errore Then
                        trovato = 1
                        Exit For
                    End If
                Next
                If trovato = 1 Then Exit For
            Next
            If trovato = 0 Then Exit Sub
        Next
        ' Reached when maxcicli passes end without convergence, or immediately if maxcicli <= 0.
        ritorno = 0
    End Sub
    Sub inversaDaLu(ByVal mf_UL As Double(,), ByVal mf_P As Integer(), ByVal mf_nr As Integer, ByVal mf_Ainv As Double(,), ByVal y As Double(,), ByVal z As Double(,), ByRef ritorno As Integer, Optional ByVal pi As Integer = 0)
        'CALCOLO DELL'INVERSA DELLA MATRICE 
        'A USANDO UNA SUA LU GIA' FATTORIZZATA
        ritorno = 1
        azzera(y, 0, 0)
        For j As Integer = pi To mf_nr + pi - 1
            y(j, j) = 1
        Next
        ' y becomes the inverse of L times the row swaps, replayed on the identity as
        ' fattorizzLuSoluzione replays them on b: swap at step j, then eliminate with column j.
        For j As Integer = pi To mf_nr + pi - 2
            For k As Integer = pi To mf_nr + pi - 1
                If mf_P(j) <> j Then scambio(y(mf_P(j), k), y(j, k))
            Next
            For i As Integer = j + 1 To mf_nr + pi - 1
                For k As Integer = pi To mf_nr + pi - 1
                    y(i, k) = y(i, k) - mf_UL(i, j) * y(j, k)
                Next
            Next
        Next
        azzera(z, 0, 0)
        For j As Integer = pi To mf_nr + pi - 1
            ' z becomes the inverse of U, built upward from the diagonal in each column.
            For i As Integer = j To pi Step -1
                For k As Integer = i + 1 To j
                    z(i, j) = z(i, j) - mf_UL(i, k) * z(k, j)
                Next

                ' Returns failure without a message, leaving z partly filled.
                If Math.Abs(mf_UL(i, i)) < MS1_NULLO Then
                    ritorno = 0
                    Exit Sub
                End If
                z(i, j) = (z(i, j) + kronecker_(i, j)) / mf_UL(i, i)      'y(i,j) "kronecker"
            Next
        Next
        ' The inverse of U times y; the swaps are already in y.
        prodottoQuadrate(z, y, mf_Ainv, pi, mf_nr + pi - 1)

    End Sub

End Module
End Namespace
