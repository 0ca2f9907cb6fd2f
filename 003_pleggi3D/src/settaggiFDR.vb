' Reads the input files of a structural model's working directory into fixed-size public arrays:
' load cases, orientation angles, sections and thicknesses. Each class has one reader that takes
' the directory and fills its public fields. Each reader reports success through ByRef ritorno (1
' for success, 0 for failure), resets its count to 0 on failure and shows a MsgBox. In LegCas,
' legcas first calls PunfilePP_ on struttur.str to find the PP_ condition, then reads each case
' and calls lcc_leggisestetti on the binary result files. casoSluSismico_ relies on infagg_cas and
' mol_pp_cas already filled by legcas.
Imports VB = Microsoft.VisualBasic
Imports System.io
Imports p_leggi3D.utl
Imports p_leggi3D.VarBan

Public Class LegCas
    ''' <summary>
    ''' Upper bound of every case array, so each array has 101 slots; legcas rejects a count above
    ''' this value, so 100 cases pass and 101 fail.
    ''' </summary>
    Public Const LECAS001 As Integer = 100 '  dimens. casi di carico

    'vincoli: casi di carico definiti in COMBINAZ.TOT ( e non in CASI.? )
    Dim TITOLOMSG As String = "LEGGI CASI DI CARICO DA 3D"

    '  casi di carico
    Public nrocas_cas As Integer
    ''' <summary>
    ''' Case name stored as a non-negative integer and used to build the binary result file names;
    ''' the index is the case's position in combinaz.tot.
    ''' </summary>
    Public nomcas_cas(LECAS001) As Integer
    ''' <summary>
    ''' Number of sextets found for the case, or 0 when legcas is called with "(NONUMEROSESTETTI)".
    ''' </summary>
    Public nroses_cas(LECAS001) As Integer
    Public descas_cas(LECAS001) As String
    Public infagg_cas(LECAS001) As String
    ''' <summary>
    ''' Multiplier of the PP_ condition inside the case; stays 1 when the case does not list that
    ''' condition.
    ''' </summary>
    Public mol_pp_cas(LECAS001) As Double

    ''' <summary>
    ''' Keeps the default 2 unless the trailing part of combinaz.tot has an "[Approccio]" line.
    ''' </summary>
    Public approccio_cas As Integer = 2
    Public dataCalcolo_cas As String = ""

    ''' <summary>
    ''' Reads a sextet count from the header of a binary result file; nroses gets the count divided
    ''' by divisor, and ritorno is 1 only when the result is at least 1.
    ''' </summary>
    Sub lcc_leggisestetti(ByRef nomebin As String, _
                        ByRef nroses As Integer, _
                        Optional ByRef divisore As Integer = 1, _
                        Optional ByRef ritorno As Integer = 1)
        Dim f As FileStream
        Dim b As BinaryReader

        ritorno = 1

        Try
            f = New FileStream(nomebin, FileMode.Open, FileAccess.Read)     '  apertura per lettura
            b = New BinaryReader(f)
            ' The header is an 8-byte title followed by an Int32 count.
            b.ReadBytes(8)   'salta il titolo
            nroses = b.ReadInt32        'numero di sestetti
            ' Integer division: a header count of 7 with divisor 2 gives 3, and a count of 1 with
            ' divisor 2 gives 0, which then counts as no data.
            nroses = nroses \ divisore  'tre si usa solo per le travi
            b.Close()           ' chiusura
            f.Close()
            ' Only a positive count returns early; a zero or negative count, or any open or read
            ' exception, falls through to ritorno 0 and nroses 0.
            If nroses >= 1 Then Exit Sub
        Catch ex As Exception
            If f IsNot Nothing Then f.Close()
        End Try
        ritorno = 0

        nroses = 0

    End Sub

    ''' <summary>
    ''' Scans struttur.str for a "[condizioni]" line and returns the zero-based position of the
    ''' first condition whose name line contains "PP_", or -1 when none is found or the file cannot
    ''' be read.
    ''' </summary>
    Function PunfilePP_(ByVal nomstr As String, _
                        Optional ByRef ritorno As Integer = 1) As Integer
        Dim day As String
        Dim ncas As Integer
        Dim i As Integer

        ritorno = 1
        PunfilePP_ = -1

        Try
            Using s As StreamReader = New StreamReader(nomstr)
                day = s.ReadLine

                Do Until day Is Nothing
                    If InStr(day, "[condizioni]") > 0 Then
                        '   lettura numero di varibili di stato
                        ncas = VarieBanali.Valore_(day, " ")
                        ' Each condition has two lines and the name is on the second one, so a PP_
                        ' name on the third condition returns 2.
                        For i = 0 To ncas - 1
                            '   lettura nome del caso di carico
                            day = s.ReadLine
                            day = s.ReadLine
                            If InStr(day, "PP_") > 0 Then
                                PunfilePP_ = i
                                s.Close()
                                Exit Function
                            End If
                        Next
                    End If
                    ' When a "[condizioni]" block has no PP_, scanning goes on, so a later block
                    ' can still match.
                    day = s.ReadLine
                Loop

                s.Close()
            End Using
        Catch e As Exception
            ' The result stays at the -1 set before the Try, and ritorno becomes 0.
            ritorno = 0
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Loads every load case from combinaz.tot into the case arrays, then reads the optional
    ''' "[Approccio]" and "[dataCalcolo]" lines. Each failure sets nrocas_cas and ritorno to 0, and
    ''' a message appears unless opzioni contains "(NOMESSAGGI)".
    ''' </summary>
    Sub legcas(ByVal dirlav As String, _
                Optional ByRef opzioni As String = "", _
                Optional ByRef ritorno As Integer = 1)
        Dim nstr As String
        Dim icas, l, numpar, i, pexst As Integer
        Dim valoreSTR As String = ""

        ritorno = 1

        ' Computed before combinaz.tot is opened; a missing struttur.str or a missing PP_
        ' condition gives -1.
        pexst = punfilePP_(dirlav & "\struttur.str")

        Try

            Using s As StreamReader = New StreamReader(dirlav & "\combinaz.tot")      '  apertura per lettura
                '  lettura numero di casi
                nstr = s.ReadLine
                nrocas_cas = VarieBanali.Valore_(nstr, " ")

                If nrocas_cas > UBound(nomcas_cas) Then
                    s.Close()
                    GoTo nrecasi
                End If

                For icas = 0 To nrocas_cas - 1
                    mol_pp_cas(icas) = 1
                    '  lettura nome del caso di carico
                    nstr = s.ReadLine
                    ' Abs turns a name such as -12 into 12 before it is used in the file names.
                    nomcas_cas(icas) = Math.Abs(CInt(VarieBanali.Valore_(nstr, " ")))

                    '  descrizione
                    descas_cas(icas) = s.ReadLine

                    '  infagg
                    nstr = s.ReadLine

                    infagg_cas(icas) = s.ReadLine

                    ' A case whose extra-info line has no tipover key is sent to the
                    ' obsolete-format message.
                    If VarieBanali.estraistringadatesto_(LCase((infagg_cas(icas))), "tipover", _
                                valoreSTR, "=", "|") = 0 Then
                        s.Close()
                        GoTo niente
                    End If

                    nstr = s.ReadLine
                    numpar = VarieBanali.Valore_(nstr, " ")
                    For i = 0 To numpar - 1

                        nstr = s.ReadLine
                        l = nstr

                        nstr = s.ReadLine
                        ' Condition numbers in combinaz.tot start at 1 and PunfilePP_ counts from
                        ' 0, hence the +1. With pexst 2, the second line of condition 3 becomes
                        ' the PP_ multiplier.
                        If l = pexst + 1 Then mol_pp_cas(icas) = nstr

                        '  coefficiente numerico
                        nstr = s.ReadLine
                    Next
                    ' Boundary conditions follow, two lines each; they are read only to skip them.
                    nstr = s.ReadLine
                    numpar = VarieBanali.Valore_(nstr, " ")
                    For i = 1 To numpar
                        ' condizioni al contorno
                        nstr = s.ReadLine
                        nstr = s.ReadLine
                    Next

                    ' The sextet count is looked for first in the astec file with divisor 1, then
                    ' in gus4c and gus3c with divisor 2; the first positive result is kept.
                    If InStr(1, opzioni, "(NONUMEROSESTETTI)") = 0 Then

                        Utili_private.ComponiNomeFileBin(dirlav, "astec", nomcas_cas(icas), nstr, 2)
                        lcc_leggisestetti(nstr, nroses_cas(icas), 1, 0)
                        If nroses_cas(icas) = 0 Then
                            Utili_private.ComponiNomeFileBin(dirlav, "gus4c", nomcas_cas(icas), nstr, 2)
                            lcc_leggisestetti(nstr, nroses_cas(icas), 2, 0)
                        End If
                        If nroses_cas(icas) = 0 Then
                            Utili_private.ComponiNomeFileBin(dirlav, "gus3c", nomcas_cas(icas), nstr, 2)
                            lcc_leggisestetti(nstr, nroses_cas(icas), 2, 0)
                        End If
                        ' If none of the three files gives sextets, the whole load stops with the
                        ' "not computed" message.
                        If nroses_cas(icas) = 0 Then
                            s.Close()
                            GoTo nosestetti
                        End If
                    Else
                        nroses_cas(icas) = 0
                    End If
                Next
                ' Everything after the last case is scanned for the key lines; any other line is
                ' ignored.
                nstr = s.ReadLine               'ultima parola del file
                '    linea iniziale FreeStp
                Do Until nstr Is Nothing

                    If InStr(nstr, "[Approccio]") > 0 Then
                        approccio_cas = Val(VarieBanali.Valore_(nstr, " "))
                    ElseIf InStr(nstr, "[dataCalcolo]") > 0 Then
                        dataCalcolo_cas = VarieBanali.Valore_(nstr, " ")
                    End If

                    nstr = s.ReadLine
                Loop

                s.Close()
            End Using
        Catch e As Exception        ' gestione errore
            ' Any exception discards the cases read so far by setting the count to 0.
            nrocas_cas = 0
            ritorno = 0

            If InStr(1, opzioni, "(NOMESSAGGI)") = 0 Then MsgBox("Errore in lettura del file COMBINAZ.TOT (casi di carico)." & Chr(13) & "Possibile causa: casi di carico non definiti." & Chr(13) & "Try: " & e.Message, 64, TITOLOMSG)

            Exit Sub
        End Try
        Exit Sub

nosestetti:
        nrocas_cas = 0
        ritorno = 0

        ' icas still holds the index of the case that had no sextets, so the message names that
        ' case.
        If InStr(1, opzioni, "(NOMESSAGGI)") = 0 Then MsgBox("Errore in lettura dei casi di carico (nome caso=" & nomcas_cas(icas) & " - numero di sestetti=0)." & Chr(13) & "Possibile causa: casi di carico non calcolati.", 64, TITOLOMSG)
        Exit Sub


niente:
        nrocas_cas = 0
        ritorno = 0

        If InStr(1, opzioni, "(NOMESSAGGI)") = 0 Then MsgBox("Errore in lettura dei casi di carico: formato file obsoleto." & Chr(13) & "Aprire e risalvare i casi di carico.", 64, TITOLOMSG)
        Exit Sub

nrecasi:
        nrocas_cas = 0
        ritorno = 0

        '   dimensionamento eccessivo
        If InStr(1, opzioni, "(NOMESSAGGI)") = 0 Then MsgBox("E' stato superato il dimensionamento massimo per i casi di carico, il numero massimo ammesso e' : " & Str(UBound(nomcas_cas)) & ".", 48, TITOLOMSG)
    End Sub

    ''' <summary>
    ''' Returns 1 when the case at puncas is an SLU case with a PP_ multiplier below 1.02 and its
    ''' tiposomma is "doppia" or "quadratica", otherwise 0. For example, a case that keeps the
    ''' default multiplier 1 passes the multiplier test, and one with 1.3 returns 0.
    ''' </summary>
    Function casoSluSismico_(ByVal puncas As Integer) As Integer

        Dim eltipover As String = Me.infagg_cas(puncas)
        Dim Literal1 As String = "TIPOVER"
        Dim Literal2 As String = ""
        Dim valoreSTR As String
        Dim uscitapos As Integer = 0

        valoreSTR = VarieBanali.estraistringadiretto_(eltipover, Literal1, Literal2, uscitapos)

        ' The length test makes sure three characters exist before the "SLU" prefix is compared.
        If Len(valoreSTR) > 2 AndAlso Left(valoreSTR, 3) = "SLU" Then
            ' *** CASI SEMPLIFICATI

            If Me.mol_pp_cas(puncas) < 1.02 Then
                If VarieBanali.estraistringadatesto_(Me.infagg_cas(puncas), "tiposomma", _
                            valoreSTR, "=", "|") = 1 AndAlso _
                            (valoreSTR = "doppia" Or valoreSTR = "quadratica") Then Return 1 'sisma
            End If
        End If

        Return 0

    End Function
End Class

Public Class LegOri
    Public Const LEORI001 As Integer = 100 'dimens. orientam 
    Dim TITOLOLOC As String = "ORIENTAMENTI DA 3D"

    Public numero_ori As Integer   'contatore orientam
    Public angolo_ori(LEORI001) As Double

    ''' <summary>
    ''' Reads the orientam file: a count line, then one angle per line into angolo_ori. At most 100
    ''' angles are accepted, and every error always shows a message.
    ''' </summary>
    Sub legori(ByVal dirlav As String, _
                Optional ByRef ritorno As Integer = 1)
        Dim nstr As String
        Dim ior As Integer
        Dim opzioni As String = ""

        ritorno = 1

        Try
            '  lettura file orientam
            Using s As StreamReader = New StreamReader(dirlav & "\orientam")
                nstr = s.ReadLine

                Me.numero_ori = VarieBanali.Valore_(nstr, " ")

                ' UBound is 100, so a count of 101 or more is rejected.
                If Me.numero_ori > UBound(Me.angolo_ori) Then
                    s.Close()
                    GoTo nrori
                End If

                For ior = 0 To Me.numero_ori - 1

                    ' lettura angoli

                    nstr = s.ReadLine
                    ' CDbl parses with the current culture, so the decimal separator in the file
                    ' must match it.
                    Me.angolo_ori(ior) = CDbl(nstr)

                Next
                s.Close()
            End Using
        Catch e As Exception
            Me.numero_ori = 0
            ritorno = 0
            MsgBox("Errore in lettura del file ORIENTAMENTI ." & Chr(13) & "Try: " & e.Message, 64, TITOLOLOC)
            Exit Sub
        End Try

        Exit Sub
nrori:
        Me.numero_ori = 0
        ritorno = 0
        MsgBox("E' stato superato il dimensionamento massimo per le ORIENTAMENTI, il numero massimo ammesso e' : " & Str(UBound(Me.angolo_ori)) & ".", 48, TITOLOLOC)
    End Sub
End Class



Public Class LegSez
    Private TITOLOMSG As String = "LEGGI SEZIONI DA 3D"
    Public Const LESEZ001 As Integer = 200 'DIMENS. SEZIONI

    Public numero_sez As Integer 'numero sezioni 
    Public nome_sez(LESEZ001) As Integer
    Public tipo_sez(LESEZ001) As String
    Public punmat_sez(LESEZ001) As Integer
    Public dimens_sez(LESEZ001, 5) As Double
    Public inerzi_sez(LESEZ001, 5) As Double

    ''' <summary>
    ''' Reads sezioni_: a count line, then eight lines per section (name, type, material pointer,
    ''' two dimension lines and two inertia lines with three values each). At most 200 sections are
    ''' accepted.
    ''' </summary>
    Sub legsez(ByVal dirlav As String, _
                Optional ByRef ritorno As Integer = 1)
        Dim nstr As String
        Dim l As Integer
        Dim opzioni As String = ""

        ritorno = 1

        Try

            '  lettura file sezioni_
            Using s As StreamReader = New StreamReader(dirlav & "\sezioni_")
                nstr = s.ReadLine
                numero_sez = VarieBanali.Valore_(nstr, " ")


                If numero_sez > UBound(nome_sez) Then
                    s.Close()
                    GoTo nrsez
                End If

                For l = 0 To numero_sez - 1

                    'nome sezione
                    nstr = s.ReadLine
                    ' The name line is converted implicitly to Integer, so a non-numeric name
                    ' raises an exception and leads to the error message.
                    nome_sez(l) = nstr

                    'eventuale tipo elemento
                    tipo_sez(l) = s.ReadLine

                    'punt materiali
                    nstr = s.ReadLine
                    punmat_sez(l) = nstr

                    ' dimensioni
                    nstr = s.ReadLine

                    ' Three successive Valore_ calls on the same line fill slots 0, 1 and 2 in
                    ' that order; the next line fills 3 to 5.
                    Me.dimens_sez(l, 0) = VarieBanali.Valore_(nstr, " ")
                    Me.dimens_sez(l, 1) = VarieBanali.Valore_(nstr, " ")
                    Me.dimens_sez(l, 2) = VarieBanali.Valore_(nstr, " ")


                    nstr = s.ReadLine

                    Me.dimens_sez(l, 3) = VarieBanali.Valore_(nstr, " ")
                    Me.dimens_sez(l, 4) = VarieBanali.Valore_(nstr, " ")
                    Me.dimens_sez(l, 5) = VarieBanali.Valore_(nstr, " ")

                    ' inerzie
                    nstr = s.ReadLine

                    Me.inerzi_sez(l, 0) = VarieBanali.Valore_(nstr, " ")
                    Me.inerzi_sez(l, 1) = VarieBanali.Valore_(nstr, " ")
                    Me.inerzi_sez(l, 2) = VarieBanali.Valore_(nstr, " ")


                    nstr = s.ReadLine

                    Me.inerzi_sez(l, 3) = VarieBanali.Valore_(nstr, " ")
                    Me.inerzi_sez(l, 4) = VarieBanali.Valore_(nstr, " ")
                    Me.inerzi_sez(l, 5) = VarieBanali.Valore_(nstr, " ")


                Next

                s.Close()
            End Using
        Catch e As Exception
            Me.numero_sez = 0
            ritorno = 0
            MsgBox("Errore in lettura del file SEZIONI_ ." & Chr(13) & "Try: " & e.Message, 64, TITOLOMSG)
            Exit Sub
        End Try
        Exit Sub

nrsez:
        Me.numero_sez = 0
        ritorno = 0
        '   dimensionamento eccessivo
        MsgBox("E' stato superato il dimensionamento massimo per le SEZIONI_, il numero massimo ammesso e' : " & Str(UBound(nome_sez)) & ".", 48, TITOLOMSG)
    End Sub

End Class

Public Class legSpe


    Private TITOLOMSG As String = "SPESSORI DA 3D"
    Public Const LESPE001 As Integer = 100 'dimens. spessori 

    ' spessori
    Public nrospe As Integer
    Public punmat(LESPE001) As Integer
    Public spemem(LESPE001) As Double
    Public spepia(LESPE001) As Double
    Public winkler(LESPE001) As Double

    ''' <summary>
    ''' Reads spessori: a count line, then three lines per entry, giving the material pointer from
    ''' the second line and the membrane thickness, plate thickness and Winkler value from the
    ''' third. At most 100 entries are accepted.
    ''' </summary>
    Sub legspe(ByVal dirlav As String, _
                Optional ByRef ritorno As Integer = 1)
        Dim nstr As String
        Dim l As Integer
        Dim opzioni As String = ""

        ritorno = 1

        Try

            '  lettura file spessori
            Using s As StreamReader = New StreamReader(dirlav & "\spessori")

                nstr = s.ReadLine

                Me.nrospe = VarieBanali.Valore_(nstr, " ")

                If Me.nrospe > UBound(Me.punmat) Then
                    s.Close()
                    GoTo nrspe
                End If

                For l = 0 To Me.nrospe - 1

                    ' The first line of each entry is read only to skip it.
                    nstr = s.ReadLine
                    nstr = s.ReadLine
                    Me.punmat(l) = VarieBanali.Valore_(nstr, " ")

                    ' The three values on this line go in order to membrane thickness, plate
                    ' thickness and Winkler coefficient.
                    nstr = s.ReadLine

                    ' dimensioni
                    Me.spemem(l) = VarieBanali.Valore_(nstr, " ")
                    Me.spepia(l) = VarieBanali.Valore_(nstr, " ")
                    Me.winkler(l) = VarieBanali.Valore_(nstr, " ")

                Next
            End Using
        Catch e As Exception
            Me.nrospe = 0
            ritorno = 0

            MsgBox("Errore in lettura del file SPESSORI ." & Chr(13) & "Try: " & e.Message, 64, TITOLOMSG)

            Exit Sub
        End Try
        Exit Sub

nrspe:
        Me.nrospe = 0
        ritorno = 0

        '   dimensionamento eccessivo
        MsgBox("E' stato superato il dimensionamento massimo per le SPESSORI, il numero massimo ammesso e' : " & Str(UBound(Me.punmat)) & ".", 48, TITOLOMSG)
    End Sub

End Class
