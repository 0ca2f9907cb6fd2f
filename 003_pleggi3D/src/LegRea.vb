''' <summary>
''' Reads a binary file of 56-byte records, each a leading Int32 followed by six force and moment
''' doubles, and keeps only the records whose leading value is positive. e opens the file twice. The
''' first pass counts the kept records to size the arrays, and the second reopens the file and packs
''' the kept records from index 0 upward. The 56-byte header gives the group count and the number of
''' slots per group.
''' </summary>
Public Class LegRea
    Const TITOLOMSG As String = "REAZIONI VINCOLARI 3D"
    '
    Public nombin As String
    '
    Public nronod, nroele As Integer      'calcolati
    Public descr As String
    Public nroses As Integer
    'leggi
    Public nomnod() As Integer
    Public punses() As Integer
    Public forx() As Double, fory() As Double, forz() As Double
    Public momx() As Double, momy() As Double, momz() As Double

    '
    Public Sub e(ByVal dirlav As String, ByVal tipo As Byte, ByVal nome As Integer, Optional ByRef ritorno As Integer = 1)
        ritorno = 1
        Call utl.Utili_private.ComponiNomeFileBin(dirlav, "reav", nome, nombin, tipo)
        Dim nroreg, nroval As Integer
        Dim filbin As IO.FileStream = Nothing
        Dim binlet As IO.BinaryReader = Nothing
        '
        ' determinazione del numero di valori
        '
        Try
            filbin = New IO.FileStream(nombin, IO.FileMode.Open, IO.FileAccess.Read)
            binlet = New IO.BinaryReader(filbin)
            '
            Dim inizio, i As Integer
            ' The file holds nroreg groups of nroses records each; nroreg stays local to e.
            nroreg = binlet.ReadInt32
            binlet.ReadBytes(4)
            nroses = binlet.ReadInt32
            If nroses < 1 Then
                binlet.Close()
                filbin.Close()
                GoTo ERRORE
            End If
            binlet.ReadBytes(4)
            descr = New String(binlet.ReadChars(20))
            binlet.ReadBytes(20)
            nroval = 0
            For j As Integer = 0 To nroreg - 1
                For i = 0 To nroses - 1
                    inizio = binlet.ReadInt32
                    ' A record counts only when its leading value is positive. Every record, kept
                    ' or not, is then passed over whole by skipping its remaining 52 bytes.
                    If inizio > 0 Then nroval = nroval + 1
                    binlet.ReadBytes(13 * 4)
                Next i
            Next j
            ' Rounded up, so 12 kept records over 6 slots give nronod = 2 and 13 give 3.
            nronod = (nroval + nroses - 1) \ nroses

            binlet.Close()
            filbin.Close()
        Catch ex As Exception
            If binlet IsNot Nothing Then binlet.Close()
            If filbin IsNot Nothing Then filbin.Close()
            MsgBox("Errore in lettura del file " + nombin + Chr(13) + "Try: " + ex.Message, MsgBoxStyle.Exclamation, TITOLOMSG)
            ritorno = 0
            Exit Sub
        End Try
        '
        '  caricamento reazioni vincolari
        '
        Try
            binlet = Nothing
            filbin = New IO.FileStream(nombin, IO.FileMode.Open, IO.FileAccess.Read)
            binlet = New IO.BinaryReader(filbin)

            Dim i, numele As Integer
            ' This skips the 56-byte header that the first pass already read.
            binlet.ReadBytes(14 * 4)
            numele = nronod * nroses
            ' nronod * nroses is at least the kept count, and the extra entry from the upper bound
            ' leaves room for the store at nroval + 1 below.
            ReDim nomnod(numele), punses(numele), forx(numele), fory(numele), forz(numele), momx(numele), momy(numele), momz(numele)
            nroval = -1
            For j As Integer = 0 To nroreg - 1
                For i = 0 To nroses - 1
                    ' The leading value is stored at the next free index before the keep test.
                    ' When a record is dropped, the next read overwrites that value, so dropped
                    ' records never take a slot.
                    nomnod(nroval + 1) = binlet.ReadInt32
                    If nomnod(nroval + 1) > 0 Then
                        nroval = nroval + 1
                        ' punses keeps the slot index within the group; the group index itself is
                        ' not stored.
                        punses(nroval) = i
                        binlet.ReadBytes(4)
                        forx(nroval) = binlet.ReadDouble
                        fory(nroval) = binlet.ReadDouble
                        forz(nroval) = binlet.ReadDouble
                        momx(nroval) = binlet.ReadDouble
                        momy(nroval) = binlet.ReadDouble
                        momz(nroval) = binlet.ReadDouble
                    Else
                        binlet.ReadBytes(13 * 4)
                    End If
                Next i
            Next j
            ' Example: 2 groups of 6 with 7 positive leading values give nroele = 7, using indexes
            ' 0 to 6.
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
        MsgBox("Errore nella lettura del file " + nombin + Chr(13) + "Numero di sestetti = 0 ", MsgBoxStyle.Exclamation, TITOLOMSG)
        ritorno = 0
        Exit Sub

    End Sub

End Class
