''' <summary>
''' Reads a binary file of 56-byte records, each a leading Int32 followed by six stress and moment
''' doubles, and keeps only the records whose leading value is positive. d opens the file twice
''' inside Using blocks. The first pass counts the kept records, and the second reopens the file and
''' packs those records into the arrays from index 0. Unlike LegRea and LegSpo, nroele here holds
''' the group count read from the header, and nronod ends as the number of kept records.
''' </summary>
Public Class LegSol
    Dim TITOLOMSG As String = "SOLLECITAZIONI PARETI 3D"
    '
    Public nombin As String
    '
    Public nronod, nroele As Integer      'calcolati
    Public descr As String
    Public nroses As Integer
    'leggi
    Public nomnod() As Integer
    Public nomele() As Integer
    Public punses() As Integer
    Public sxx() As Double, syy() As Double, sxy() As Double, mxx() As Double, myy() As Double, mxy() As Double

    '
    Public Sub d(ByVal dirlav As String, ByVal tipo As Byte, ByVal nome As Integer, Optional ByRef ritorno As Integer = 1)
        ritorno = 1
        Call utl.Utili_private.ComponiNomeFileBin(dirlav, "pare", nome, nombin, tipo)
        '
        ' determinazione del numero di valori
        '
        Try
            Using filbin As New IO.FileStream(nombin, IO.FileMode.Open, IO.FileAccess.Read)
            Dim binlet As New IO.BinaryReader(filbin)
            '
            Dim inizio, i As Integer
            nroele = binlet.ReadInt32
            ' The second and fourth header Int32 values are read into inizio and discarded.
            inizio = binlet.ReadInt32
            nroses = binlet.ReadInt32
            If nroses < 1 Then
                binlet.Close()
                filbin.Close()
                ' Leaving the Using block with GoTo still disposes filbin.
                GoTo ERRORE
            End If
            inizio = binlet.ReadInt32
            descr = New String(binlet.ReadChars(20))
            binlet.ReadBytes(20)
            nronod = 0
            For j As Integer = 0 To nroele - 1
                For i = 0 To nroses - 1
                    inizio = binlet.ReadInt32
                    ' A record counts only when its leading value is positive; its remaining 52
                    ' bytes are skipped either way.
                    If inizio > 0 Then nronod = nronod + 1
                    binlet.ReadBytes(13 * 4)
                Next i
            Next j
            ' Integer division rounded up, so nronod * nroses covers every kept record.
            ' 10 kept records over 4 slots give 3.
            nronod = (nronod + nroses - 1) \ nroses

            binlet.Close()
            filbin.Close()
            End Using
        Catch ex As Exception
            ' A failure in either pass leaves the arrays as they were, or partly filled.
            MsgBox("Errore in lettura del file " + nombin + Chr(13) + "Try: " + ex.Message, MsgBoxStyle.Exclamation, TITOLOMSG)
            ritorno = 0
            Exit Sub
        End Try
        '
        '  caricamento sollecitazioni
        '
        Try
            Using filbin As New IO.FileStream(nombin, IO.FileMode.Open, IO.FileAccess.Read)
            Dim binlet As New IO.BinaryReader(filbin)

            Dim i, numele As Integer
            binlet.ReadBytes(14 * 4)
            ' numele is taken from the first-pass nronod before nronod is reset to serve as a
            ' running index.
            numele = nronod * nroses
            ReDim nomnod(numele), nomele(numele), punses(numele), sxx(numele), syy(numele), sxy(numele), mxx(numele), myy(numele), mxy(numele)
            nronod = -1
            For j As Integer = 0 To nroele - 1
                For i = 0 To nroses - 1
                    ' The value is stored at the next free index before the keep test, and the
                    ' next record overwrites a non-positive value.
                    nomnod(nronod + 1) = binlet.ReadInt32
                    If nomnod(nronod + 1) > 0 Then
                        nronod = nronod + 1
                        ' nomele stores the group index j, punses the slot index i within the group.
                        nomele(nronod) = j
                        punses(nronod) = i
                        binlet.ReadBytes(4)
                        sxx(nronod) = binlet.ReadDouble
                        syy(nronod) = binlet.ReadDouble
                        sxy(nronod) = binlet.ReadDouble
                        mxx(nronod) = binlet.ReadDouble
                        myy(nronod) = binlet.ReadDouble
                        mxy(nronod) = binlet.ReadDouble
                    Else
                        binlet.ReadBytes(13 * 4)
                    End If
                Next i
            Next j
            ' Turns the last used index into the kept count; for example, index 9 becomes 10.
            nronod = nronod + 1

            binlet.Close()
            filbin.Close()
            End Using
        Catch ex As Exception
            MsgBox("Errore nella lettura del file " + nombin + Chr(13) + "Try: " + ex.Message, MsgBoxStyle.Exclamation, TITOLOMSG)
            ritorno = 0
            Exit Sub
        End Try
        Exit Sub

ERRORE:
        MsgBox("Errore nella lettura del file " + nombin + Chr(13) + "Numero di sestetti = 0 ", MsgBoxStyle.Exclamation, TITOLOMSG)
        ritorno = 0
        Exit Sub

    End Sub

End Class
