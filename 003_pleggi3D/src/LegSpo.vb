''' <summary>
''' Reads a binary file of 56-byte records, each a leading Int32 followed by three displacement and
''' three rotation doubles, and keeps only the records whose leading value is positive. f opens the
''' file twice. The first pass counts the kept records so the arrays can be sized, and the second
''' reopens the file from the start and packs the kept records into the arrays from index 0. The
''' 56-byte header gives the group count and the number of slots per group, and each kept record
''' also records its slot index.
''' </summary>
Public Class LegSpo
    Dim TITOLOMSG As String = "SPOSTAMENTI NODALI 3D"
    '
    Public nombin As String
    '
    Public nronod, nroele As Integer      'calcolati
    Public descr As String
    Public nroses As Integer
    'leggi
    Public nomnod() As Integer
    Public punses() As Integer
    Public spox() As Double, spoy() As Double, spoz() As Double

    Public rotx() As Double, roty() As Double, rotz() As Double

    '
    Public Sub f(ByVal dirlav As String, ByVal tipo As Byte, ByVal nome As Integer, Optional ByRef ritorno As Integer = 1)
        ritorno = 1
        Call utl.Utili_private.ComponiNomeFileBin(dirlav, "defo", nome, nombin, tipo)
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
            ' The file holds nroreg groups of nroses records; nroreg is not kept after f returns.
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
                    ' Only records with a positive leading value count, and each record's
                    ' remaining 52 bytes are skipped whether it is kept or not.
                    If inizio > 0 Then nroval = nroval + 1
                    binlet.ReadBytes(13 * 4)
                Next i
            Next j
            ' Integer division rounded up: 18 kept records over 6 slots give nronod = 3.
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
        '  caricamento spostamenti nodali
        '
        Try
            binlet = Nothing
            filbin = New IO.FileStream(nombin, IO.FileMode.Open, IO.FileAccess.Read)
            binlet = New IO.BinaryReader(filbin)

            Dim i, numele As Integer
            ' The second pass starts over by skipping the 56-byte header.
            binlet.ReadBytes(14 * 4)
            numele = nronod * nroses
            ' nronod * nroses is at least the kept count, and ReDim's upper bound adds one more
            ' entry, which the store at nroval + 1 may need.
            ReDim nomnod(numele), punses(numele), spox(numele), spoy(numele), spoz(numele)
            ReDim rotx(numele), roty(numele), rotz(numele)
            nroval = -1
            For j As Integer = 0 To nroreg - 1
                For i = 0 To nroses - 1
                    ' The value is written to the next free index before it is tested. A
                    ' non-positive value there is overwritten by the next read, so dropped records
                    ' take no slot.
                    nomnod(nroval + 1) = binlet.ReadInt32
                    If nomnod(nroval + 1) > 0 Then
                        nroval = nroval + 1
                        ' Only the slot index within the group is stored; which group a record
                        ' came from is not kept.
                        punses(nroval) = i
                        binlet.ReadBytes(4)
                        spox(nroval) = binlet.ReadDouble
                        spoy(nroval) = binlet.ReadDouble
                        spoz(nroval) = binlet.ReadDouble
                        rotx(nroval) = binlet.ReadDouble
                        roty(nroval) = binlet.ReadDouble
                        rotz(nroval) = binlet.ReadDouble
                    Else
                        binlet.ReadBytes(13 * 4)
                    End If
                Next i
            Next j
            ' Turns the last used index into the kept count; for example, 18 kept records end at
            ' index 17, giving nroele = 18.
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
