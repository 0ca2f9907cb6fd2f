''' <summary>
''' Loads a binary file of records, each holding six force and moment doubles, into parallel public
''' arrays, finds a record by its three keys, and writes edited values back into the same file. g
''' must run first, because it sets nombin, the counts and the arrays that punPosSol_ and AggAst
''' both read. Records are stored group by group, then progressive by progressive, then slot by
''' slot, so a record's array index equals its position in the file. AggAst relies on that to
''' overwrite only the six doubles of each record.
''' </summary>
Public Class LegAst
    Dim TITOLOMSG As String = "SOLLECITAZIONI ASTE 3D"
    '
    Public nombin As String
    '
    Public nroast, nroele As Integer
    Public descr As String
    Public nropro As Integer
    Public nroses As Integer
    'leggi
    Public nomast() As Integer
    Public nomas1() As Integer
    Public punpro() As Integer
    Public punses() As Integer
    Public forx() As Double, fory() As Double, forz() As Double
    Public momx() As Double, momy() As Double, momz() As Double

    '
    Public Function punPosSol_(ByVal nomeasta As Integer, ByVal puntsestetto As Integer, ByVal puntprogre As Integer, Optional ByRef ritorno As Integer = 0) As Integer
        ritorno = 1
        Dim i As Integer
        For i = 0 To nroele - 1
            If nomast(i) = nomeasta And punses(i) = puntsestetto And punpro(i) = puntprogre Then Return i
        Next i
        ritorno = 0
        Return 0
    End Function

    '
    Public Sub AggAst(Optional ByRef ritorno As Integer = 1)
        ritorno = 1
        If Not IO.File.Exists(nombin) Then
            ritorno = 0
            MsgBox(nombin, MsgBoxStyle.Exclamation, "FILE INESISTENTE")
        Else
            Dim dati() As Byte = My.Computer.FileSystem.ReadAllBytes(nombin)
            Dim i As Integer
            ' Both the header and each record are 56 bytes, as g reads them. The +8 before each
            ' write skips a record's leading Int32 and its 4 skipped bytes, so record 0's forx
            ' lands at 64 and record 1's at 120.
            Dim punPos As Integer = 56
            For i = 0 To nroele - 1
                punPos = punPos + 8
                modificaDatiBin(dati, punPos, forx(i))
                punPos = punPos + 8
                modificaDatiBin(dati, punPos, fory(i))
                punPos = punPos + 8
                modificaDatiBin(dati, punPos, forz(i))
                punPos = punPos + 8
                modificaDatiBin(dati, punPos, momx(i))
                punPos = punPos + 8
                modificaDatiBin(dati, punPos, momy(i))
                punPos = punPos + 8
                modificaDatiBin(dati, punPos, momz(i))
                ' This trailing +8, together with the leading +8 of the next pass, steps over the
                ' next record's first eight bytes.
                punPos = punPos + 8
            Next i
            ' The whole file is rewritten from the patched buffer, so its length and every byte
            ' outside the value slots stay as read.
            My.Computer.FileSystem.WriteAllBytes(nombin, dati, False)
        End If
    End Sub

    '
    Public Sub g(ByVal dirlav As String, ByVal tipo As Byte, ByVal nome As Integer, Optional ByRef ritorno As Integer = 1)
        ritorno = 1
        Call utl.Utili_private.ComponiNomeFileBin(dirlav, "aste", nome, nombin, tipo)
        '
        '  caricamento sollecitazioni aste
        '
        Dim filbin As IO.FileStream = Nothing
        Dim binlet As IO.BinaryReader = Nothing
        Try
            filbin = New IO.FileStream(nombin, IO.FileMode.Open, IO.FileAccess.Read)
            binlet = New IO.BinaryReader(filbin)

            Dim j, k, i, numele, nroval As Integer
            nroast = binlet.ReadInt32
            nropro = binlet.ReadInt32
            nroses = binlet.ReadInt32
            ' A count below 1 jumps to ERRORE. The counts are left as read from this header, while
            ' the arrays keep their earlier contents.
            If nroses < 1 Or nropro < 1 Then
                binlet.Close()
                filbin.Close()
                GoTo ERRORE
            End If
            binlet.ReadBytes(4)
            descr = New String(binlet.ReadChars(20))
            binlet.ReadBytes(20)
            ' Example: 2 groups, 3 progressives and 4 slots give 24 records. ReDim takes an upper
            ' bound, so each array holds numele + 1 entries.
            numele = nroast * nropro * nroses
            ReDim nomas1(nroast)
            ReDim nomast(numele), punpro(numele), punses(numele), forx(numele), fory(numele), forz(numele), momx(numele), momy(numele), momz(numele)
            nroval = -1
            For j = 0 To nroast - 1
                For k = 0 To nropro - 1
                    For i = 0 To nroses - 1
                        nroval = nroval + 1
                        nomast(nroval) = binlet.ReadInt32
                        ' punpro and punses come from the loop position, not from the file, so the
                        ' file must store each group progressive by progressive, slot by slot.
                        punpro(nroval) = k
                        punses(nroval) = i
                        binlet.ReadBytes(4)
                        forx(nroval) = binlet.ReadDouble
                        fory(nroval) = binlet.ReadDouble
                        forz(nroval) = binlet.ReadDouble
                        momx(nroval) = binlet.ReadDouble
                        momy(nroval) = binlet.ReadDouble
                        momz(nroval) = binlet.ReadDouble
                    Next i
                Next k
                ' nomas1 keeps the leading value of each group's last record; with 3 progressives
                ' and 4 slots, group 0 takes nomast(11).
                nomas1(j) = nomast(nroval)
            Next j
            ' This line is reached only after every record was read, so nroele equals numele here.
            nroele = nroval + 1

            binlet.Close()
            filbin.Close()
        Catch ex As Exception
            If binlet IsNot Nothing Then binlet.Close()
            If filbin IsNot Nothing Then filbin.Close()
            MsgBox("Errore nella lettura del file " + nombin + Chr(13) + "Try: " + ex.Message, MsgBoxStyle.Exclamation, TITOLOMSG)
            ritorno = 0
            Exit Sub
        End Try
        Exit Sub

ERRORE:
        MsgBox("Errore nella lettura del file " + nombin + Chr(13) + "Numero di sestetti o numero progressive= 0 ", MsgBoxStyle.Exclamation, TITOLOMSG)
        ritorno = 0
        Exit Sub

    End Sub

End Class
