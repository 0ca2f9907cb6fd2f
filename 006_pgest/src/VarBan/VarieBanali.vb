' Supplies shared geometry, numeric, array, string and text-file helpers. SalvaDatoFile writes a
' value padded to column 40 followed by "[identifier indices]", and recordSeccoDaFile or the
' recordfiledatAssegna_ overloads find such a line through recordfiledati and store the value into
' a scalar or an array cell. Settings go through estraistringadatesto_, which normalises text into
' "|key=value|" form; impostazionesufile_ uses it to read, append or rewrite one line of a file by
' way of a ".tmp" copy. Selections travel as range text: genera_selezi packs numbers into 1-based
' range pairs, stringa_selezi_ prints them, decodi_selezi parses them back and vettoreSelezi
' expands them.
Namespace VarBan
Module VarieBanali
    ''' <summary>
    ''' Caption for most message boxes raised by this module; a few boxes pass their own title
    ''' instead.
    ''' </summary>
    Private Const TITOLOLOC = "DOLMENWIN - VB"
    ''' <summary>
    ''' Absolute tolerance of 1e-6, used by the circumradius area check and by the Double overload
    ''' of valoreInternoIntervallo_; interpola_valore_linearmente_ declares a parameter with the
    ''' same name, which hides this constant.
    ''' </summary>
    Private Const NULLOLOC_generico As Double = 0.000001

    ''' <summary>
    ''' Returns 1 when any open form's Name property matches nomeform ignoring case, else 0; it
    ''' compares the Name, not the window caption, and stops at the first match.
    ''' </summary>
    Function formcaricato_(ByVal nomeform As String) As Integer
        Dim frm1 As Windows.Forms.Form
        formcaricato_ = 0
        For Each frm1 In Windows.Forms.Application.OpenForms
            If LCase(frm1.Name) = LCase(nomeform) Then
                formcaricato_ = 1
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Rule of Sarrus on a 3x3 array indexed 0 to 2: three diagonal products added, three
    ''' anti-diagonal products subtracted. Example: the identity matrix gives 1*1*1 = 1, and any
    ''' matrix with two equal rows gives 0.
    ''' </summary>
    Function determin3_(ByVal mtr(,) As Double) As Double
        determin3_ = mtr(0, 0) * mtr(1, 1) * mtr(2, 2) + _
                     mtr(0, 1) * mtr(1, 2) * mtr(2, 0) + _
                     mtr(0, 2) * mtr(1, 0) * mtr(2, 1) - _
                     mtr(0, 2) * mtr(1, 1) * mtr(2, 0) - _
                     mtr(0, 0) * mtr(1, 2) * mtr(2, 1) - _
                     mtr(0, 1) * mtr(1, 0) * mtr(2, 2)

    End Function
    ''' <summary>
    ''' Folds an index back into 0..nrover-1 with a single add or subtract of nrover, which suits
    ''' the neighbour of a valid index in a closed loop. Example with nrover = 4: 4 becomes 0, -1
    ''' becomes 3, 2 stays 2; an input more than one lap outside is moved by only one lap.
    ''' </summary>
    Function punverCiclico_(ByVal punver As Integer, ByVal nrover As Integer) As Integer
        If punver > nrover - 1 Then
            punver = punver - nrover
        ElseIf punver < 0 Then
            punver = punver + nrover
        End If
        punverCiclico_ = punver
    End Function
    ''' <summary>
    ''' Builds a fixed-column text record from up to five fields, each padded with spaces to nrocol
    ''' characters; dove = 0 puts the padding after the text (left aligned), any other value puts it
    ''' before (right aligned). Example: s1 = "ab", nrocol = 5, dove = 1 gives "   ab".
    ''' </summary>
    Function recordperfile_(Optional ByVal s1 As String = "", Optional ByVal s2 As String = "", Optional ByVal s3 As String = "", Optional ByVal s4 As String = "", Optional ByVal s5 As String = "", Optional ByVal dove As Integer = 0, Optional ByVal nrocol As Integer = 20) As String
        Dim i As Integer
        Dim lun As Integer
        Dim sp As String
        Dim vet(4) As String

        vet(0) = s1
        vet(1) = s2
        vet(2) = s3
        vet(3) = s4
        vet(4) = s5

        recordperfile_ = ""
        For i = 0 To 4
            ' Empty fields are skipped rather than padded, so a blank s2 moves s3 into the second
            ' column slot.
            If vet(i) <> "" Then
                lun = Len(vet(i))
                ' A field of nrocol characters or more is kept whole, never cut, which pushes
                ' every later field to the right.
                If lun >= nrocol Then
                    sp = ""
                Else
                    sp = Space(nrocol - lun)
                End If
                If dove = 0 Then
                    vet(i) = vet(i) & sp
                Else
                    vet(i) = sp & vet(i)
                End If
                recordperfile_ = recordperfile_ & vet(i)
            End If
        Next i
    End Function
    ''' <summary>
    ''' Returns the text between the first "[" and the first "]", which is the descriptor part
    ''' written by SalvaDatoFile. Example: "3.5    [lunghezza]" gives "lunghezza"; a line with no
    ''' brackets, or with "]" before "[", gives "".
    ''' </summary>
    Function commentoriga_(ByVal riga As String) As String
        Dim pun1 As Integer
        Dim pun2 As Integer
        pun1 = InStr(riga, "[")
        pun2 = InStr(riga, "]")
        If pun1 > 0 And pun2 > pun1 Then
            commentoriga_ = Mid(riga, pun1 + 1, pun2 - pun1 - 1)
        Else
            commentoriga_ = ""
        End If
    End Function
    ''' <summary>
    ''' Gives 1 for odd and 0 for even; negative odd numbers also give 1 because VB Mod keeps the
    ''' sign of the dividend (-3 Mod 2 = -1, which is not 0).
    ''' </summary>
    Function numerodispari_(ByVal numero As Integer) As Integer
        If numero Mod 2 = 0 Then
            numerodispari_ = 0
        Else
            numerodispari_ = 1
        End If
    End Function
    Sub pausa_processo(millisecondi As Double)
        Dim secondi As Double
        ' The calling thread sleeps: no window messages are handled, but no CPU core is kept busy.
        secondi = millisecondi / 1000
        ' Milliseconds become fractional seconds for TimeSpan.FromSeconds, e.g. 250 gives 0.25 s;
        ' a zero or negative duration returns at once without sleeping.
        If secondi > 0 Then System.Threading.Thread.Sleep(TimeSpan.FromSeconds(secondi))
    End Sub
    ''' <summary>
    ''' The overloads for two to five flags return True only when every argument is True; the caller
    ''' evaluates all arguments before the call, so none is skipped.
    ''' </summary>
    Function bln_tuttovero_(ByVal b1 As Boolean, ByVal b2 As Boolean) As Boolean
        bln_tuttovero_ = False
        If b1 And b2 Then bln_tuttovero_ = True
    End Function
    Function bln_tuttovero_(ByVal b1 As Boolean, ByVal b2 As Boolean, ByVal b3 As Boolean) As Boolean
        bln_tuttovero_ = False
        If b1 And b2 And b3 Then bln_tuttovero_ = True
    End Function
    Function bln_tuttovero_(ByVal b1 As Boolean, ByVal b2 As Boolean, ByVal b3 As Boolean, ByVal b4 As Boolean) As Boolean
        bln_tuttovero_ = False
        If b1 And b2 And b3 And b4 Then bln_tuttovero_ = True
    End Function
    Function bln_tuttovero_(ByVal b1 As Boolean, ByVal b2 As Boolean, ByVal b3 As Boolean, ByVal b4 As Boolean, ByVal b5 As Boolean) As Boolean
        bln_tuttovero_ = False
        If b1 And b2 And b3 And b4 And b5 Then bln_tuttovero_ = True
    End Function
    ''' <summary>
    ''' True when at least one of the two flags is True.
    ''' </summary>
    Function bln_almenoUnoVero_(ByVal b1 As Boolean, ByVal b2 As Boolean) As Boolean
        bln_almenoUnoVero_ = False
        If b1 Or b2 Then bln_almenoUnoVero_ = True
    End Function
    ''' <summary>
    ''' Heron's formula with semi-perimeter p. Example 3, 4, 5: p = 6, 6*3*2*1 = 36, area 6. Lengths
    ''' that cannot form a triangle make the product negative, and Math.Sqrt then returns NaN.
    ''' </summary>
    Function triangolo_area_da_lati_(ByVal aa As Double, ByVal bb As Double, ByVal cc As Double) As Double
        Dim p As Double
        p = (aa + bb + cc) / 2
        triangolo_area_da_lati_ = Math.Sqrt(p * (p - aa) * (p - bb) * (p - cc))
    End Function
    ''' <summary>
    ''' Circumradius R = a*b*c / (4*area). Example 3, 4, 5: 60 / 24 = 2.5. A degenerate triangle
    ''' (area at most 1e-6) returns 0, and so does a NaN area, because any comparison with NaN is
    ''' False.
    ''' </summary>
    Function triangolo_raggio_cerchio_circoscritto_da_lati_(ByVal aa As Double, ByVal bb As Double, ByVal cc As Double) As Double
        Dim area As Double
        area = triangolo_area_da_lati_(aa, bb, cc)
        triangolo_raggio_cerchio_circoscritto_da_lati_ = 0
        If area > NULLOLOC_generico Then
            triangolo_raggio_cerchio_circoscritto_da_lati_ = aa * bb * cc / 4 / area
        End If
    End Function
    ''' <summary>
    ''' Straight-line distance between two 3D points by Pythagoras on the coordinate differences.
    ''' </summary>
    Function lunghezza_segmento_spazio_(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double) As Double
        lunghezza_segmento_spazio_ = Math.Sqrt((x1 - x2) * (x1 - x2) + (y1 - y2) * (y1 - y2) + (z1 - z2) * (z1 - z2))
    End Function
    ''' <summary>
    ''' Array form: each point must hold x, y, z at indices 0, 1 and 2.
    ''' </summary>
    Function lunghezza_segmento_spazio_(ByVal p0 As Double(), ByVal p1 As Double()) As Double
        lunghezza_segmento_spazio_ = lunghezza_segmento_spazio_(p0(0), p0(1), p0(2), p1(0), p1(1), p1(2))
    End Function
    ''' <summary>
    ''' Planar distance, e.g. (0,0) to (3,4) gives 5.
    ''' </summary>
    Function lunghezza_segmento_piano_(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
        lunghezza_segmento_piano_ = Math.Sqrt((x1 - x2) * (x1 - x2) + (y1 - y2) * (y1 - y2))
    End Function
    ''' <summary>
    ''' Array form: x and y sit at indices 0 and 1; any further elements are ignored.
    ''' </summary>
    Function lunghezza_segmento_piano_(ByVal p0 As Double(), ByVal p1 As Double()) As Double
        lunghezza_segmento_piano_ = lunghezza_segmento_piano_(p0(0), p0(1), p1(0), p1(1))
    End Function
    ''' <summary>
    ''' Normalises a folder path after trimming: conbackspace = 1 (the default) adds a missing
    ''' trailing "\", 0 removes one trailing "\", any other value leaves the trimmed text as is.
    ''' Example: "C:\dati " with the default becomes "C:\dati\". An empty string stays empty.
    ''' </summary>
    Function direttoriopulito_(ByVal stringa As String, Optional ByVal conbackspace As Integer = 1) As String
        Dim st As String

        st = Trim(stringa)
        If Len(st) > 0 Then
            If Right(st, 1) <> "\" And conbackspace = 1 Then
                st = st & "\"
            ElseIf Right(st, 1) = "\" And conbackspace = 0 Then
                st = Left(st, Len(st) - 1)
            End If
        End If
        direttoriopulito_ = st
    End Function
    ''' <summary>
    ''' Reorders the two variables in place so that v1 &lt;= v2 afterwards.
    ''' </summary>
    Sub ordino_crescente(ByRef v1 As Double, ByRef v2 As Double)
        If v1 > v2 Then
            scambio(v1, v2)
        End If
    End Sub
    ''' <summary>
    ''' The scambio overloads swap two variables through a temporary; array elements passed ByRef
    ''' are swapped in place, which is how the sorting routines below use them.
    ''' </summary>
    Sub scambio(ByRef v1 As Integer, ByRef v2 As Integer)
        Dim a As Integer
        a = v1
        v1 = v2
        v2 = a
    End Sub
    Sub scambio(ByRef v1 As Long, ByRef v2 As Long)
        Dim a As Long
        a = v1
        v1 = v2
        v2 = a
    End Sub
    Sub scambio(ByRef v1 As Double, ByRef v2 As Double)
        Dim a As Double
        a = v1
        v1 = v2
        v2 = a
    End Sub
    Sub scambio(ByRef v1 As String, ByRef v2 As String)
        Dim a As String
        a = v1
        v1 = v2
        v2 = a
    End Sub
    ''' <summary>
    ''' The Integer and Double overloads turn the value into text with CStr, which follows the
    ''' current culture's decimal separator, and then write through the String overload.
    ''' </summary>
    Sub SalvaDatoFile(ByVal pf1 As System.IO.StreamWriter, ByVal datoI As Integer, ByVal Descr As String, Optional ByVal incoda As String = "")

        SalvaDatoFile(pf1, CStr(datoI), Descr, incoda)

    End Sub
    ''' <summary>
    ''' A Double saved here is read back by CDbl in recordfiledatAssegna_, so writing and reading
    ''' must run under the same culture for the decimal separator to match.
    ''' </summary>
    Sub SalvaDatoFile(ByVal pf1 As System.IO.StreamWriter, ByVal datoD As Double, ByVal Descr As String, Optional ByVal incoda As String = "")

        SalvaDatoFile(pf1, CStr(datoD), Descr, incoda)

    End Sub
    ''' <summary>
    ''' Writes one record line: the value, spaces up to column 40 (at least one), the descriptor in
    ''' square brackets, then the optional trailing text after a space. Example: dato "12", Descr
    ''' "nodi" gives "12", 38 spaces, then "[nodi]", so the bracket sits at column 41.
    ''' recordfiledati later reads the part before "[" as the value and the bracket words as
    ''' identifier and indices.
    ''' </summary>
    Sub SalvaDatoFile(ByVal pf1 As System.IO.StreamWriter, ByVal dato As String, ByVal Descr As String, Optional ByVal incoda As String = "")
        Dim lun As Integer
        Dim sp1 As String
        Dim riga As String
        If Len(incoda) > 0 Then incoda = " " & incoda
        ' The width is 40 characters, or the value length plus one when the value is longer, so at
        ' least one space always separates the value from "[".
        lun = Math.Max(Len(dato) + 1, 40)
        sp1 = Space(lun - (Len(dato)))
        riga = dato & sp1 & "[" & Trim(Descr) & "]" & incoda
        pf1.WriteLine(riga)
    End Sub
    ''' <summary>
    ''' Scans a text file for the first record whose bracket starts with the given identifier and
    ''' returns that record's value text in variabile. beccato reports whether a line matched;
    ''' ritorno stays 1 unless reading fails, in which case a message box appears and ritorno
    ''' becomes 0. A file without the identifier therefore gives ritorno 1, beccato False and
    ''' variabile "".
    ''' </summary>
    Sub recordSeccoDaFile( _
                ByVal nomfil As String, _
                ByRef variabile As String, _
                ByVal identificatore As String, _
                Optional ByRef beccato As Boolean = False, _
                Optional ByRef ritorno As Integer = 1 _
                )
        Dim buf As String

        buf = ""
        ' Outputs are reset first, so a failed or unmatched search never hands back values from an
        ' earlier call.
        ritorno = 1
        variabile = ""
        beccato = False
        Try
            Using cartext = New IO.StreamReader(nomfil)
                ' At end of file ReadLine returns Nothing, which matches no identifier, and the
                ' loop condition then stops.
                Do While buf IsNot Nothing
                    buf = cartext.ReadLine
                    If recordfiledatAssegna_(buf, variabile, identificatore) = 1 Then
                        beccato = True
                        Exit Do
                    End If
                Loop
            End Using

        Catch ex As Exception
            MsgBox("Errore in lettura del file " & nomfil & vbCr & _
                    "Messaggio: " & ex.Message, MsgBoxStyle.Exclamation, TITOLOLOC)
            ritorno = 0
        End Try


    End Sub

    ''' <summary>
    ''' The recordfiledatAssegna_ overloads share one pattern: recordfiledati parses the line, and
    ''' only on a match is the value stored into the scalar, or into the array cell addressed by the
    ''' indices written after the identifier, returning 1; otherwise the target is untouched and 0
    ''' is returned. indici is sized to the target's rank, and indices missing from the line stay 0.
    ''' Example: "7.5    [carico 2 3]" with identificatore "carico" stores "7.5" into cell (2, 3) of
    ''' a 2D array.
    ''' </summary>
    Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile As String, ByVal identificatore As String) As Integer
        Dim stringa As String
        Dim indici(0) As Integer

        stringa = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, stringa, indici) = 1 Then
            variabile = stringa
            recordfiledatAssegna_ = 1
        End If

    End Function
    Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile() As String, ByVal identificatore As String) As Integer
        Dim stringa As String
        Dim indici(0) As Integer

        stringa = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, stringa, indici) = 1 Then
            variabile(indici(0)) = stringa
            recordfiledatAssegna_ = 1
        End If

    End Function
    Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,) As String, ByVal identificatore As String) As Integer
        Dim stringa As String
        Dim indici(1) As Integer

        stringa = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, stringa, indici) = 1 Then
            variabile(indici(0), indici(1)) = stringa
            recordfiledatAssegna_ = 1
        End If

    End Function
    Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,,) As String, ByVal identificatore As String) As Integer
        Dim stringa As String
        Dim indici(2) As Integer

        stringa = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, stringa, indici) = 1 Then
            variabile(indici(0), indici(1), indici(2)) = stringa
            recordfiledatAssegna_ = 1
        End If

    End Function
    ''' <summary>
    ''' The Integer overloads convert with CInt, so "2.5" is rounded half to even (to 2), and
    ''' non-numeric text raises an exception in the caller.
    ''' </summary>
    Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile As Integer, ByVal identificatore As String) As Integer
        Dim stringa As String
        Dim indici(0) As Integer

        stringa = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, stringa, indici) = 1 Then
            variabile = CInt(stringa)
            recordfiledatAssegna_ = 1
        End If

    End Function
    Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile() As Integer, ByVal identificatore As String) As Integer
        Dim stringa As String
        Dim indici(0) As Integer

        stringa = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, stringa, indici) = 1 Then
            variabile(indici(0)) = CInt(stringa)
            recordfiledatAssegna_ = 1
        End If

    End Function
    Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,) As Integer, ByVal identificatore As String) As Integer
        Dim stringa As String
        Dim indici(1) As Integer

        stringa = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, stringa, indici) = 1 Then
            variabile(indici(0), indici(1)) = CInt(stringa)
            recordfiledatAssegna_ = 1
        End If

    End Function
    Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,,) As Integer, ByVal identificatore As String) As Integer
        Dim stringa As String
        Dim indici(2) As Integer

        stringa = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, stringa, indici) = 1 Then
            variabile(indici(0), indici(1), indici(2)) = CInt(stringa)
            recordfiledatAssegna_ = 1
        End If

    End Function
    ''' <summary>
    ''' The Double overloads convert with CDbl, which follows the current culture's decimal
    ''' separator.
    ''' </summary>
    Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile As Double, ByVal identificatore As String) As Integer
        Dim stringa As String
        Dim indici(0) As Integer

        stringa = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, stringa, indici) = 1 Then
            variabile = CDbl(stringa)
            recordfiledatAssegna_ = 1
        End If

    End Function
    Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile() As Double, ByVal identificatore As String) As Integer
        Dim stringa As String
        Dim indici(0) As Integer

        stringa = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, stringa, indici) = 1 Then
            variabile(indici(0)) = CDbl(stringa)
            recordfiledatAssegna_ = 1
        End If

    End Function
    Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,) As Double, ByVal identificatore As String) As Integer
        Dim stringa As String
        Dim indici(1) As Integer

        stringa = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, stringa, indici) = 1 Then
            variabile(indici(0), indici(1)) = CDbl(stringa)
            recordfiledatAssegna_ = 1
        End If

    End Function
    Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,,) As Double, ByVal identificatore As String) As Integer
        Dim stringa As String
        Dim indici(2) As Integer

        stringa = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, stringa, indici) = 1 Then
            variabile(indici(0), indici(1), indici(2)) = CDbl(stringa)
            recordfiledatAssegna_ = 1
        End If

    End Function
    ''' <summary>
    ''' Parses one record line against an identifier, ignoring case: the identifier must follow "["
    ''' directly and be followed by a space or "]". On success it returns 1, puts the trimmed text
    ''' before "[" (in its original case) into dato, and fills indici with the integers between the
    ''' identifier and "]". Example: "7.5    [carico 2 3]" with ident "carico" gives dato "7.5",
    ''' indici(0) = 2 and indici(1) = 3.
    ''' </summary>
    Function recordfiledati(ByVal riga As String, ByVal ident As String, ByRef dato As String, ByVal indici() As Integer) As Integer
        Dim i As Integer
        Dim pun As Integer
        Dim pun1 As Integer
        Dim rigtro As String
        Dim rigmin As String

        recordfiledati = 0
        ' The "[" prefix anchors the match at the start of a bracket, so "carico" does not match
        ' "[sovraccarico".
        ident = "[" & LCase(ident)
        rigmin = Trim(LCase(riga))
        pun = InStr(1, rigmin, ident)
        pun1 = pun + Len(ident)
        '  se dopo l'identificatore_ c'è la parentesi quadra di fine identificatore_ del nome, altrimenti
        '  non è stato individuato l'identificatore_
        rigtro = Mid(rigmin, pun1, 1)
        ' Example: with ident "carico", the lowered line "[caricomax]" fails here because the next
        ' character is "m".
        If pun < 1 Or (rigtro <> " " And rigtro <> "]") Then Exit Function
        ' prende il dato che precede l'identificatore_
        dato = Trim(Left(Trim(riga), pun - 1))
        ' cancela i dati precedenti l'identificatore_
        rigtro = Right(rigmin, Len(rigmin) - pun - Len(ident) + 1)
        '  se c'è la parentesi quadra di fine identificatore_ dopo cancellazione, allora la estrae, ..... '
        pun = InStr(1, rigtro, "]")
        ' dato is already set at this point even when no "]" follows, so callers must go by the
        ' return value, which stays 0 in that case.
        If pun >= 1 Then

            ' ..... prende gli indici (da 0 a 10)'
            recordfiledati = 1
            ' Keeps only the text between the identifier and "]", e.g. " 2 3]" becomes "2 3".
            rigtro = Trim(Left(rigtro, pun - 1))
            '  recupera gli indici è il più gravoso, perché un eventuale indice non trovato ( quindi = 0 )
            '  vuol dire che c'è una uscita da quell'indice (generalmente maggiore di 0: array(1,1), ecc)
            For i = 0 To Math.Min(10, UBound(indici))
                If Len(rigtro) <= 0 Then Exit For
                indici(i) = CInt(Val(Valore_(rigtro, " ")))
                rigtro = Trim(rigtro)
            Next i

        End If
    End Function
    ''' <summary>
    ''' The massimo_ and minimo_ overloads fold Math.Max or Math.Min over three, four or five
    ''' values.
    ''' </summary>
    Function massimo_(ByVal val1 As Double, ByVal val2 As Double, ByVal val3 As Double) As Double
        massimo_ = Math.Max(val1, val2)
        massimo_ = Math.Max(massimo_, val3)
    End Function
    Function minimo_(ByVal val1 As Double, ByVal val2 As Double, ByVal val3 As Double) As Double
        minimo_ = Math.Min(val1, val2)
        minimo_ = Math.Min(minimo_, val3)
    End Function
    Function massimo_(ByVal val1 As Double, ByVal val2 As Double, ByVal val3 As Double, ByVal val4 As Double) As Double
        massimo_ = Math.Max(val1, val2)
        massimo_ = Math.Max(massimo_, val3)
        massimo_ = Math.Max(massimo_, val4)
    End Function
    Function massimo_(ByVal val1 As Double, ByVal val2 As Double, ByVal val3 As Double, ByVal val4 As Double, ByVal val5 As Double) As Double
        massimo_ = Math.Max(val1, val2)
        massimo_ = Math.Max(massimo_, val3)
        massimo_ = Math.Max(massimo_, val4)
        massimo_ = Math.Max(massimo_, val5)
    End Function
    Function minimo_(ByVal val1 As Double, ByVal val2 As Double, ByVal val3 As Double, ByVal val4 As Double) As Double
        minimo_ = Math.Min(val1, val2)
        minimo_ = Math.Min(minimo_, val3)
        minimo_ = Math.Min(minimo_, val4)
    End Function
    ''' <summary>
    ''' Returns 1 when vp lies between v1 and v2 in either order, with each end widened by 1e-6; VB
    ''' evaluates And before Or, so each pair of bounds is tested together. Example: v1 = 5, v2 = 2,
    ''' vp = 2.0000005 gives 1 through the second pair.
    ''' </summary>
    Function valoreInternoIntervallo_(ByVal v1 As Double, ByVal v2 As Double, ByVal vp As Double) As Integer
        valoreInternoIntervallo_ = 0
        If vp < v2 + NULLOLOC_generico And vp > v1 - NULLOLOC_generico Or _
            vp < v1 + NULLOLOC_generico And vp > v2 - NULLOLOC_generico Then valoreInternoIntervallo_ = 1
    End Function
    ''' <summary>
    ''' Integer form with inclusive bounds in either order: (5, 2, 2) gives 1 and (5, 2, 6) gives 0.
    ''' </summary>
    Function valoreInternoIntervallo_(ByVal v1 As Integer, ByVal v2 As Integer, ByVal vp As Integer) As Integer
        valoreInternoIntervallo_ = 0
        If vp <= v2 And vp >= v1 Or vp <= v1 And vp >= v2 Then valoreInternoIntervallo_ = 1
    End Function

    'Prende un valore e ne restituisce uno di esso con massimo 3 cifre significative e 
    'maggiore di esso o minore
    'Se solopiugrande = 0 cerca il più vicino, se = 1 cerca il più piccolo multiplo maggiore 
    'Intervallo è per esempio 28.667 e il risultato per solopiugrande = 1 è 29
    'Intervallo è per esempio 28.667 e il risultato per solopiugrande = 0 è 29
    'Intervallo è per esempio 1.275 e il risultato per solopiugrande = 1 è 1.3
    'Intervallo è per esempio 1.275 e il risultato per solopiugrande = 0 è 1.3
    Function arrotondaintervallo_(ByVal intervallo As Double, _
                                    ByVal trecifre As Integer, _
                                    ByRef ritorno As Integer, _
                                    Optional ByVal solopiugrande As Integer = 0 _
                                    ) As Double
        ' Rounds a positive value to a multiple of trecifre hundredths of its leading digit and
        ' keeps its decimal exponent: the scientific mantissa becomes an integer from 100 to 999,
        ' is divided by trecifre, rounded and multiplied back. solopiugrande = 0 rounds to nearest
        ' and 1 rounds up. Example 28.667 with trecifre 25: "2.87E+01" gives 287, 287/25 = 11.48,
        ' nearest 11 gives 275 and so 27.5, rounding up gives 12, 300 and so 30. With trecifre 10
        ' both modes give 29.
        Dim mantissa As Integer
        Dim pun As Integer
        Dim strstr As String
        Dim VV As Double


        arrotondaintervallo_ = intervallo
        ritorno = 1
        ' A trecifre outside 1..1000 or a non-positive value returns the input unchanged with
        ' ritorno 0.
        If trecifre < 1 Or trecifre > 1000 Or intervallo <= 0 Then
            ritorno = 0
            Exit Function

        End If

        ' restituisce il valore di a in a*10^(n)
        strstr = Format(intervallo, "Scientific")

        ' restituisce il valore di n in a*10^(n)
        pun = InStr(LCase(strstr), "e")
        ' The named format "Scientific" yields one digit, a separator, two decimals, then "E", so
        ' "E" must be the fifth character; any other layout returns the input unchanged with
        ' ritorno 0.
        If pun <> 5 Then ritorno = 0 : Exit Function

        ' calcolo la mantissa
        VV = CDbl(Left(strstr, pun - 1)) * 100

        ' arrotondamento
        If solopiugrande = 0 Then
            ' Math.Round without a mode rounds halves to even, so 12.5 becomes 12.
            mantissa = CInt(Math.Round(VV / trecifre, 0))
        Else
            ' Adding 0.499999 before rounding works as a ceiling: 11.48 becomes 12, while an exact
            ' 11 stays 11.
            mantissa = CInt(Math.Round(VV / trecifre + 0.499999, 0))
        End If
        ' A step larger than the mantissa can round to 0, so one step is kept: VV = 100 with
        ' trecifre 500 gives 0.2, then 0, then 1, and the result is 5 times the power of ten.
        If mantissa = 0 Then mantissa = 1

        ' The new mantissa text is joined to the original "E+nn" suffix and read back with CDbl;
        ' Format, CStr and CDbl all follow the current culture, so the decimal separator stays
        ' consistent.
        strstr = CStr(CDbl(mantissa * trecifre) / 100) & Right(strstr, Len(strstr) - (pun - 1))
        arrotondaintervallo_ = CDbl(strstr)


    End Function
    ''' <summary>
    ''' Returns the 1-based position of the last occurrence of str1 in testo, or 0. Each new search
    ''' starts one character after the previous hit, so overlapping matches count: "aaa" with "aa"
    ''' gives 2.
    ''' </summary>
    Function ultimaricorrenza_(ByVal testo As String, ByVal str1 As String) As Integer
        Dim pun1 As Integer

        ultimaricorrenza_ = InStr(testo, str1)
        If ultimaricorrenza_ = 0 Then Exit Function

        pun1 = ultimaricorrenza_
        Do While ((pun1 > 0) And (pun1 < Len(testo)))
            pun1 = InStr(pun1 + 1, testo, str1)
            If pun1 <> 0 Then ultimaricorrenza_ = pun1

        Loop

    End Function

    ''' <summary>
    ''' Returns 1 when str1 sorts before str2 or equals it, and 0 when it sorts after, comparing
    ''' character codes with Asc. The test is case-sensitive, so "B" (66) comes before "a" (97). An
    ''' empty str1 gives 1, an empty str2 with a non-empty str1 gives 0, a prefix sorts first ("ab"
    ''' before "abc"), and equal strings keep the initial 1.
    ''' </summary>
    Function stringaordinealfabetico_(ByVal str1 As String, ByVal str2 As String) As Integer
        Dim i As Integer
        Dim lm1 As Integer
        Dim lm2 As Integer
        Dim lm3 As Integer

        lm1 = Len(str1)
        lm2 = Len(str2)
        lm3 = Math.Max(lm1, lm2)

        stringaordinealfabetico_ = 1
        If lm1 = 0 Then Exit Function
        If lm2 = 0 Then stringaordinealfabetico_ = 0 : Exit Function

        For i = 1 To lm3
            If i > lm1 Then stringaordinealfabetico_ = 1 : Exit For
            If i > lm2 Then stringaordinealfabetico_ = 0 : Exit For

            If Asc(Mid(str1, i, 1)) < Asc(Mid(str2, i, 1)) Then
                stringaordinealfabetico_ = 1
                Exit For
            ElseIf Asc(Mid(str1, i, 1)) > Asc(Mid(str2, i, 1)) Then
                stringaordinealfabetico_ = 0
                Exit For
            End If
        Next i


    End Function

    ''' <summary>
    ''' Adds testo to a "|"-delimited list held in info, which is ByRef, so the caller's variable
    ''' changes as well, and returns the list. First one outer "|" is cut from each end of testo and
    ''' one double quote from each end of info. dove = 1 appends, any other value prepends;
    ''' pipeestremi = 1 ensures pipes at both ends, and apici = 1 wraps the result in quotes.
    ''' Example: info "|a|" with testo "b" gives "|a|b|", or "|b|a|" with dove = 0. Duplicates are
    ''' not checked.
    ''' </summary>
    Function aggiungi_info(ByRef info As String, ByVal testo As String, Optional ByVal dove As Integer = 1, Optional ByVal apici As Integer = 0, Optional ByVal pipeestremi As Integer = 1) As String
        info = Trim(info)
        If Left(testo, 1) = "|" Then testo = Right(testo, Len(testo) - 1)
        If Right(testo, 1) = "|" Then testo = Left(testo, Len(testo) - 1)
        If Left(info, 1) = Chr(34) Then info = Right(info, Len(info) - 1)
        If Right(info, 1) = Chr(34) Then info = Left(info, Len(info) - 1)

        If Len(testo) > 0 Then
            ' An empty list starts as a single "|", so the first item becomes "|x|".
            If Len(info) = 0 Then info = "|"
            If dove = 1 Then
                If Right(info, 1) <> "|" Then info = info & "|"
                info = info & testo & "|"
            Else
                If Left(info, 1) <> "|" Then info = "|" & info
                info = "|" & testo & info
            End If

        End If
        If pipeestremi = 1 And Len(info) > 0 Then
            If Left(info, 1) <> "|" Then info = "|" & info
            If Right(info, 1) <> "|" Then info = info & "|"
        End If

        If apici = 1 And Len(info) > 0 Then info = Chr(34) & info & Chr(34)

        aggiungi_info = info

    End Function
    ''' <summary>
    ''' Returns 1 while indice is within maxdim and 0 once it exceeds it, optionally showing a box
    ''' with the reference label and both numbers; indice itself is not changed.
    ''' </summary>
    Function controlloDimMax_(ByVal indice As Integer, _
                              ByVal maxdim As Integer, _
                              Optional ByVal riferimento As String = "non definito", _
                              Optional ByVal visualizzamessaggio As Integer = 1 _
                              ) As Integer
    Dim stringa As String

        controlloDimMax_ = 1
        If indice > maxdim Then
            If visualizzamessaggio = 1 Then
                stringa = "Riferimento      : " & riferimento & _
                            vbCr & "Valore raggiunto : " & indice & _
                            vbCr & "Valore massimo   : " & maxdim
                MsgBox(stringa, MsgBoxStyle.Exclamation, "Superato dimensionamento massimo.")
            End If
            controlloDimMax_ = 0

        End If

    End Function
    ''' <summary>
    ''' Increments indice in place and returns 1, or 0 when the new value passes maxdim. On
    ''' overflow, ripristinamax = 1 sets indice to maxdim, and any other value undoes the increment.
    ''' Example: indice 15, maxdim 10 returns 0 in both cases, leaving 10 with ripristinamax = 1 and
    ''' 15 otherwise.
    ''' </summary>
    Function incrIndice_(ByRef indice As Integer, _
                         ByVal maxdim As Integer, _
                         Optional ByVal riferimento As String = "non definito", _
                         Optional ByVal visualizzamessaggio As Integer = 1, _
                         Optional ByVal ripristinamax As Integer = 0 _
                         ) As Integer
    Dim stringa As String

        indice = indice + 1
        incrIndice_ = 1
        If indice > maxdim Then
            If visualizzamessaggio = 1 Then
                stringa = "Riferimento      : " & riferimento & _
                            vbCr & "Valore raggiunto : " & indice & _
                            vbCr & "Valore massimo   : " & maxdim
                MsgBox(stringa, MsgBoxStyle.Exclamation, "Superato dimensionamento massimo.")
            End If
            If ripristinamax = 1 Then
                indice = maxdim
            Else
                indice = indice - 1
            End If
            incrIndice_ = 0

        End If

    End Function
    ''' <summary>
    ''' Cuts everything up to each "\" in turn, leaving the file name: "C:\a\b.txt" becomes
    ''' "a\b.txt", then "b.txt". When no "\" is left, InStr gives 0, Right keeps the whole string
    ''' and the loop ends. Forward slashes are not treated as separators.
    ''' </summary>
    Function nomefilesenzapath_(ByVal nomtot As String) As String
        Dim Pun As Integer

        Pun = 1
        Do While Pun <> 0
            Pun = InStr(1, nomtot, "\")
            nomtot = Right(nomtot, Len(nomtot) - Pun)
        Loop
        nomefilesenzapath_ = nomtot
    End Function
    ''' <summary>
    ''' Removes later duplicates in place, keeping each first occurrence in order, and lowers
    ''' nroele; the array keeps its length, and slots past nroele hold leftover values. Example: {3,
    ''' 1, 3, 3} with nroele 4 leaves {3, 1} and nroele 2. The array is passed ByVal, but its
    ''' elements are the caller's.
    ''' </summary>
    Sub eliminaDoppiVettore(ByRef nroele As Integer, ByVal vettore() As Integer)
        Dim i, j, k As Integer

        i = 0
        Do While i < nroele - 1
            For j = i + 1 To nroele - 1
                If vettore(j) = vettore(i) Then
                    For k = j To nroele - 2
                        vettore(k) = vettore(k + 1)
                    Next k
                    nroele = nroele - 1
                    ' After a removal the jump skips i = i + 1, so the same element is compared
                    ' again with the shifted tail; this is what removes runs such as the two
                    ' trailing 3s.
                    GoTo endloop201
                End If
            Next j
            i = i + 1
endloop201:
        Loop

    End Sub
    ''' <summary>
    ''' Same as the Integer form, except that values within toll of the kept element count as
    ''' duplicates; each value is compared with vettore(i) itself, not with its neighbour.
    ''' </summary>
    Sub eliminaDoppiVettore(ByRef nroele As Integer, ByVal vettore() As Double, Optional ByVal toll As Double = 0.000001)
        Dim i, j, k As Integer

        i = 0
        Do While i < nroele - 1
            For j = i + 1 To nroele - 1
                If Math.Abs(vettore(j) - vettore(i)) < toll Then
                    For k = j To nroele - 2
                        vettore(k) = vettore(k + 1)
                    Next k
                    nroele = nroele - 1
                    GoTo endloop201
                End If
            Next j
            i = i + 1
endloop201:
        Loop

    End Sub
    '********************************************************************************
    '
    '                        ORDINAMENTO DEL VETTORE
    '
    '********************************************************************************
    Sub ordinavettore(ByVal nroele As Integer, _
                         ByVal vettore() As Double)
        ' Exchange sort, ascending, on the first nroele elements, in place through scambio: each
        ' position i ends up holding the smallest remaining value. The cost grows with the square
        ' of nroele, and an nroele below 2 does nothing.
        Dim i, j As Integer


        For i = 0 To nroele - 2
            For j = i + 1 To nroele - 1
                If vettore(i) > vettore(j) Then scambio(vettore(i), vettore(j))
            Next j

        Next i

    End Sub
    ''' <summary>
    ''' Integer version of the same exchange sort.
    ''' </summary>
    Sub ordinavettore(ByVal nroele As Integer, _
                             ByVal vettore() As Integer)
        Dim i, j As Integer


        For i = 0 To nroele - 2
            For j = i + 1 To nroele - 1
                If vettore(i) > vettore(j) Then scambio(vettore(i), vettore(j))
            Next j

        Next i

    End Sub
    ''' <summary>
    ''' String version; the &gt; operator orders text according to the project's Option Compare
    ''' setting.
    ''' </summary>
    Sub ordinavettore(ByVal nroele As Integer, _
                     ByVal vettore() As String)
        Dim i, j As Integer


        For i = 0 To nroele - 2
            For j = i + 1 To nroele - 1
                If vettore(i) > vettore(j) Then scambio(vettore(i), vettore(j))
            Next j

        Next i

    End Sub
    ''' <summary>
    ''' Removes every element equal to cattivo from index inizio up to nroval - 1, shifting the rest
    ''' left and lowering nroval; elements before inizio are kept. i does not advance after a
    ''' removal, so adjacent bad values are all removed. Example: {0, 5, 0, 0, 7} with cattivo 0
    ''' leaves {5, 7} and nroval 2.
    ''' </summary>
    Sub ripuliscoVettore(ByRef nroval As Integer, _
                         ByVal valore() As Integer, _
                         Optional ByVal cattivo As Integer = 0, _
                         Optional ByVal inizio As Integer = 0 _
                         )
        Dim i, k As Integer

        i = inizio
        Do While i < nroval
            If valore(i) = cattivo Then
                nroval = nroval - 1
                For k = i To nroval - 1
                    valore(k) = valore(k + 1)
                Next k
            Else
                i = i + 1
            End If
        Loop

    End Sub
    ''' <summary>
    ''' Copies indices primo through ultimo from vetori into vetdes, which must already be
    ''' allocated; ultimo = -1 means up to the smaller upper bound of the two arrays. vetdes is
    ''' ByVal, but its elements are the caller's, so the copy is seen outside.
    ''' </summary>
    Sub copiavettore(ByVal vetori() As Double, ByVal vetdes() As Double, Optional ByVal primo As Integer = 0, _
                               Optional ByVal ultimo As Integer = -1)
        Dim i As Integer
        If ultimo = -1 Then ultimo = Math.Min(UBound(vetori), UBound(vetdes))
        For i = primo To ultimo
            vetdes(i) = vetori(i)
        Next i

    End Sub
    Sub copiavettore(ByVal vetori() As Integer, ByVal vetdes() As Integer, Optional ByVal primo As Integer = 0, _
                           Optional ByVal ultimo As Integer = -1)
        Dim i As Integer
        If ultimo = -1 Then ultimo = Math.Min(UBound(vetori), UBound(vetdes))
        For i = primo To ultimo
            vetdes(i) = vetori(i)
        Next i

    End Sub
    Sub copiavettore(ByVal vetori() As String, _
                     ByVal vetdes() As String, _
                     Optional ByVal primo As Integer = 0, _
                     Optional ByVal ultimo As Integer = -1)
        Dim i As Integer
        If ultimo = -1 Then ultimo = Math.Min(UBound(vetori), UBound(vetdes))
        For i = primo To ultimo
            vetdes(i) = vetori(i)
        Next i

    End Sub
    ''' <summary>
    ''' Removes and returns the first token of str1, which is ByRef: tabs become spaces, the text is
    ''' trimmed and split at the first carsep. Example: "  2", a tab, then "3 4" returns "2" and
    ''' leaves str1 as "3 4"; with no separator the whole trimmed text is returned and str1 becomes
    ''' "". recordfiledati calls this repeatedly to read index numbers.
    ''' </summary>
    Function Valore_(ByRef str1 As String, Optional ByVal carsep As String = " ") As String
        Dim pun As Integer


        sostituisci_stringa(str1, vbTab, Chr(32))
        str1 = Trim(str1)
        pun = InStr(str1, carsep)
        If pun > 0 Then
            Valore_ = Trim(Left(str1, pun - 1))
            str1 = Trim(Right(str1, str1.Length - pun))
        Else
            Valore_ = Trim(str1)
            str1 = ""
        End If

    End Function
    ''' <summary>
    ''' Returns the field at zero-based position pundat from separator-delimited text, treating
    ''' separators inside double quotes as text, and puts the field count in nrodat. Example:
    ''' a,"b,c",d with pundat 1 gives b,c with its quotes removed, and nrodat 3. A pundat beyond the
    ''' last field gives "".
    ''' </summary>
    Function ValoreDaTestoDati_(ByVal testo As String, Optional ByVal pundat As Integer = 0, Optional ByRef nrodat As Integer = 0, Optional ByVal carsep As String = ",", Optional ByVal trovato As Integer = 0) As String
        Dim i, pun0, pun1, pun2 As Integer
        Dim dato As String

        ValoreDaTestoDati_ = ""
        pun2 = 0
        pun1 = 0
        pun0 = 0
        testo = Trim(testo)
        dato = ""
        trovato = 0
        For i = 1 To testo.Length
            '  ricerca dei delimitatori (virgolette)
            If Mid(testo, i, 1) = Chr(34) Then
                ' Each double quote toggles the quoted state; pun1 stays non-zero while inside
                ' quotes.
                If pun1 = 0 Then
                    pun1 = i
                Else
                    pun1 = 0
                End If
            ElseIf pun1 = 0 AndAlso Mid(testo, i, 1) = carsep Then
                pun0 = pun0 + 1

                ' pun0 counts the separators seen so far, so the field ending at this separator
                ' has index pun0 - 1; pun2 marks where the next field starts.
                If pundat = pun0 - 1 Then
                    dato = Mid(testo, pun2 + 1, i - pun2 - 1)
                    trovato = 1
                End If
                pun2 = i
            End If
        Next i
        ' The field count is the number of separators plus one; the last field has no closing
        ' separator, so it runs from pun2 to the end.
        nrodat = pun0 + 1
        If pundat = nrodat - 1 Then
            trovato = 1
            dato = Mid(testo, pun2 + 1, testo.Length - pun2)
        End If
        '  elimina i caratteri che delimitano la stringa
        dato = Trim(dato)
        If dato.Length > 1 Then
            ' One pair of enclosing quotes is removed, only when the field both starts and ends
            ' with one.
            If Left(dato, 1) = Chr(34) And Right(dato, 1) = Chr(34) Then
                dato = Mid(dato, 2, dato.Length - 2)
            End If
        End If
        ' Blank text reports zero fields rather than one empty field.
        If nrodat = 1 And dato = "" Then
            nrodat = 0
        End If
        ValoreDaTestoDati_ = dato

    End Function

    ''' <summary>
    ''' Cuts the last "." and everything after it, so "dati.ver.txt" becomes "dati.ver"; text
    ''' without a dot comes back unchanged. impostazionesufile_ uses it to build the ".tmp" name
    ''' beside the settings file.
    ''' </summary>
    Function nomebase_(ByVal stringa As String, _
                            Optional ByVal lunmaxest As Integer = 0 _
                            ) As String

        Dim i As Integer
        Dim pun As Integer
        Dim out As String

        pun = -1
        For i = 1 To Len(stringa)
            If Mid(stringa, i, 1) = "." Then
                pun = i
            End If
        Next i

        If pun = -1 Then
            out = stringa
        Else
            out = Left(stringa, pun - 1)
        End If
        nomebase_ = out

    End Function
    '*****************************************************************************************
    '*
    '* ritorno	0) errore scrittura
    '*      	1) OK
    '*			2) parametri in ingresso non esistenti
    '*      azione	0 parametri esistente, non riscrive ma reperisce il valore
    '*			1 parametro non esistente, lo scrive se non esistente
    '*			2 parametro esistente, lo sovrascrive
    '*
    '*****************************************************************************************
    Function impostazionesufile_(ByVal nomefile As String, _
                                        ByVal oggetto As String, _
                                        ByRef impostazione As String, _
                                        ByVal predefinito As String, _
                                        ByVal azione As Integer, _
                                        Optional ByVal segnouguale As String = "=" _
                                        ) As Integer
        ' Reads nomefile line by line, treating each line as "|key=value|" text for
        ' estraistringadatesto_ with oggetto as the key, and remembers the 1-based number of the
        ' first matching line. predefinito is a whole line such as "key=value": it is written when
        ' the key must be added or replaced, and the value is then read back from it into
        ' impostazione. Besides the codes in the header, an azione other than 0, 1 or 2 shows a
        ' message and returns 3.
        Dim i As Integer
        Dim nri As Integer
        Dim riga As String
        Dim ret As Integer
        Dim nomtmp As String

        impostazionesufile_ = 1
        ret = 0

        ' If the file cannot be opened, control jumps to esci101 with ret still 0, which the later
        ' branches treat as a missing file.
        On Error GoTo esci101
        Using cartext = New System.IO.StreamReader(nomefile)

            ' ret = -1 means the file opened but the key has not been seen yet.
            ret = -1
            nri = 0
            Do
                riga = cartext.ReadLine
                nri = nri + 1
                ' Each call clears impostazione first, so after an unmatched scan it holds "".
                If estraistringadatesto_(riga, oggetto, impostazione, segnouguale) = 1 Then
                    ret = 1
                    Exit Do
                End If

            Loop Until cartext.EndOfStream = True

            cartext.Close()

        End Using
esci101:
        On Error GoTo 0
        ' Read only: a found key gives 1 with the value from the file, a missing key gives 2, and
        ' an unreadable file gives 0.
        If azione = 0 Then
            If ret = -1 Then
                impostazionesufile_ = 2
            ElseIf ret = 0 Then
                impostazionesufile_ = 0
            End If
            GoTo esci102
        End If

        If azione = 1 Then
            If ret = 1 Then
                GoTo esci102
            ElseIf ret = 0 Then
                ' No readable file: a new file holding only predefinito is created, and the value
                ' is taken from predefinito.
                On Error GoTo esci104
                Using cartex1 = New System.IO.StreamWriter(nomefile)
                    cartex1.WriteLine(predefinito)
                    cartex1.Close()
                End Using
                On Error GoTo 0
                estraistringadatesto_(predefinito, oggetto, impostazione, segnouguale)
                GoTo esci102
            End If
            '  legge il file fino alla fine e sposta in uno di appoggio
            On Error GoTo esci105
            ' Key absent: every line is copied to the temporary file, then predefinito is added as
            ' the last line.
            Using cartext As New IO.StreamReader(nomefile)

                '  sposta file in uno di appoggio ......
                nomtmp = nomebase_(nomefile) & ".tmp"
                Using cartemp As New IO.StreamWriter(nomtmp)
                    Do
                        riga = cartext.ReadLine
                        ' The Do loop runs at least once, so an empty file yields one empty line
                        ' before predefinito.
                        cartemp.WriteLine(riga)
                    Loop Until cartext.EndOfStream = True
                    '  ..... aggiunge riga con nuova impostazione .....
                    cartemp.WriteLine(predefinito)


                    cartext.Close()
                    cartemp.Close()
                End Using
            End Using
            On Error GoTo 0
            ' ..... estrae la variable da stringa
            estraistringadatesto_(predefinito, oggetto, impostazione, segnouguale)

            '  ..... cancella il file originale e lo sostituisce rinominando quello di appoggio
            IO.File.Delete(nomefile)
            ' Delete and Move run after both Using blocks have ended, when neither file is still
            ' open; the temporary copy then takes the original name.
            IO.File.Move(nomtmp, nomefile)


            GoTo esci102
        End If
        ' Overwrite: with the key found, line nri is replaced by predefinito; with no readable
        ' file, the file is created; with the key absent, predefinito is appended as in azione 1.
        If azione = 2 Then
            If ret = 1 Then
                On Error GoTo esci105
                Using cartext As New IO.StreamReader(nomefile)
                    nomtmp = nomebase_(nomefile) & ".tmp"
                    Using cartemp = New IO.StreamWriter(nomtmp)
                        ' ..... sovrascrive riga da sovrascrivere .....
                        i = 0
                        Do
                            i = i + 1
                            riga = cartext.ReadLine
                            ' i counts lines exactly as the first pass did, so line nri is the one
                            ' where the key was found.
                            If i = nri Then
                                cartemp.WriteLine(predefinito)
                            Else
                                cartemp.WriteLine(riga)
                            End If
                        Loop Until cartext.EndOfStream

                        cartext.Close()
                        cartemp.Close()
                    End Using
                End Using
                On Error GoTo 0
                ' ..... estrae la variable da stringa
                estraistringadatesto_(predefinito, oggetto, impostazione, segnouguale)

                '  ..... cancella il file originale e lo sostituisce rinominando quello di appoggio
                IO.File.Delete(nomefile)
                IO.File.Move(nomtmp, nomefile)


            ElseIf ret = 0 Then
                On Error GoTo esci104
                Using cartex1 = New System.IO.StreamWriter(nomefile)
                    cartex1.WriteLine(predefinito)
                    cartex1.Close()
                End Using
                On Error GoTo 0
                estraistringadatesto_(predefinito, oggetto, impostazione, segnouguale)
            Else
                On Error GoTo esci105
                Using cartext As New IO.StreamReader(nomefile)
                    nomtmp = nomebase_(nomefile) & ".tmp"
                    Using cartemp As New IO.StreamWriter(nomtmp)
                        Do
                            riga = cartext.ReadLine
                            cartemp.WriteLine(riga)
                        Loop Until cartext.EndOfStream = True
                        '  ..... aggiunge riga con nuova impostazione .....
                        cartemp.WriteLine(predefinito)

                        cartext.Close()
                        cartemp.Close()
                    End Using
                End Using
                On Error GoTo 0
                ' ..... estrae la variable da stringa
                estraistringadatesto_(predefinito, oggetto, impostazione, segnouguale)

                '  ..... cancella il file originale e lo sostituisce rinominando quello di appoggio
                IO.File.Delete(nomefile)
                IO.File.Move(nomtmp, nomefile)
            End If
            GoTo esci102

        End If
        ' Reached only for azione values other than 0, 1 and 2.
        MsgBox("Errore interno su impostazionesufile_")
        impostazionesufile_ = 3
        Exit Function
' esci104 handles failures while creating a new file.
esci104:
        On Error GoTo 0
        ret = 0
        MsgBox("Errore nella gestione del file " & nomefile, MsgBoxStyle.Exclamation, TITOLOLOC)
        impostazionesufile_ = ret
        Exit Function
' esci105 handles failures during the temporary copy, and its message names the .tmp file.
esci105:
        On Error GoTo 0
        ret = 0
        MsgBox("Errore nella gestione del file " & nomtmp, MsgBoxStyle.Exclamation, TITOLOLOC)
        impostazionesufile_ = ret
        Exit Function
' Every successful path ends here, trimming the value returned in impostazione.
esci102:
        impostazione = Trim(impostazione)

    End Function
    ''' <summary>
    ''' Removes every space (a case-sensitive search that restarts from the beginning after each
    ''' removal), then applies minus0_maius1: 1 gives upper case, 0 lower case, and -1 or any other
    ''' value keeps the case. Example: "A b C" with 0 gives "abc". str1 is ByVal, so the caller's
    ''' string is not changed.
    ''' </summary>
    Function stringaSenzaSpazi_(ByVal str1 As String, Optional ByVal minus0_maius1 As Integer = -1) As String

        sostituisci_stringa(str1, " ", "", , , 0, 1)
        If minus0_maius1 = 1 Then
            str1 = str1.ToUpper()
        ElseIf minus0_maius1 = 0 Then
            str1 = str1.ToLower()
        End If
        stringaSenzaSpazi_ = str1

    End Function
    ''' <summary>
    ''' Replaces str2 with str3 in str1, which is ByRef; pun1 returns the start of the last
    ''' replacement and pun2 the position of its last inserted character. minuscolo = 1 searches
    ''' ignoring case. ricursivo chooses the scan: 0 continues after the inserted text (all
    ''' non-overlapping matches, never rescanning a replacement), 1 restarts from the beginning each
    ''' time (so matches created by a replacement are handled too), and other values stop after the
    ''' first. One call makes at most 256 replacements.
    ''' </summary>
    Sub sostituisci_stringa(ByRef str1 As String, ByVal str2 As String, ByVal str3 As String, Optional ByRef pun1 As Integer = 0, Optional ByRef pun2 As Integer = 0, Optional ByVal minuscolo As Integer = 0, Optional ByVal ricursivo As Integer = 0)
        Dim pun As Integer
        Dim i As Integer
        Dim pun1loc As Integer


        If minuscolo = 0 Then
            pun = InStr(1, str1, str2)
        Else
            pun = InStr(1, LCase(str1), LCase(str2))
        End If
        pun1 = 0
        pun2 = 0

        i = 0
        ' Example, replacing two spaces with one in "a    b" (four spaces): ricursivo 1 gives "a
        ' b" after three passes, while ricursivo 0 gives "a  b" because it resumes after each
        ' inserted space.
        Do While pun > 0 And i < 256

            i = i + 1
            ' With an empty str3, pun2 is pun - 1, so the next search resumes at the character
            ' that followed the removed text.
            pun2 = pun + Len(str3) - 1
            str1 = Left(str1, pun - 1) & str3 & Right(str1, Len(str1) - pun - Len(str2) + 1)
            pun1 = pun
            '  se non è ricorsivo esce dopo la prima sostituzione
            If ricursivo = 1 Then
                pun1loc = 1
            ElseIf ricursivo = 0 Then
                pun1loc = pun2 + 1
            Else
                Exit Do
            End If
            If minuscolo = 0 Then
                pun = InStr(pun1loc, str1, str2)
            Else
                pun = InStr(pun1loc, LCase(str1), LCase(str2))
            End If
        Loop

    End Sub
    ''' <summary>
    ''' Maps colour codes 0 to 9 to VB hexadecimal literal strings; any other code returns the same
    ''' string as code 1. Some results end with "&amp;" and some do not.
    ''' </summary>
    Function col_esadecimale_(ByVal puncol As Integer) As String

        If puncol = 1 Then
            col_esadecimale_ = "&HFFFFFF"
        ElseIf puncol = 3 Then
            col_esadecimale_ = "&HFF"
        ElseIf puncol = 0 Then
            col_esadecimale_ = "&H0"
        ElseIf puncol = 2 Then
            col_esadecimale_ = "&HFF0000"
        ElseIf puncol = 4 Then
            col_esadecimale_ = "&HFF00&"
        ElseIf puncol = 5 Then
            col_esadecimale_ = "&HFFFF&"
        ElseIf puncol = 6 Then
            col_esadecimale_ = "&H8000&"
        ElseIf puncol = 7 Then
            col_esadecimale_ = "&HFF00FF"
        ElseIf puncol = 8 Then
            col_esadecimale_ = "&HFAC5A0"
        ElseIf puncol = 9 Then
            col_esadecimale_ = "&H46A3FF"
        Else
            col_esadecimale_ = "&HFFFFFF"

        End If
    End Function
    ''' <summary>
    ''' Assigns nuovo to valore and sets Controllo to 1 when the two differ; Controllo is never
    ''' reset to 0, so a caller can clear it once, run many assignments and then test whether any
    ''' value changed. Doubles are compared exactly, with no tolerance.
    ''' </summary>
    Sub assegnaconcontrollo(ByRef valore As Double, ByVal nuovo As Double, ByRef Controllo As Integer)
        If valore <> nuovo Then Controllo = 1
        valore = nuovo
    End Sub
    '*************************************************************************************************************
    '
    '  ass val con controllo per interi
    '
    '*************************************************************************************************************
    Sub assegnaconcontrollo(ByRef valore As Integer, ByVal nuovo As Integer, ByRef Controllo As Integer)
        If valore <> nuovo Then Controllo = 1
        valore = nuovo
    End Sub
    '*************************************************************************************************************
    '
    '  ass val con controllo per stringhe
    '
    '*************************************************************************************************************
    Sub assegnaconcontrollo(ByRef valore As String, ByVal nuovo As String, ByRef Controllo As Integer)
        ' String inequality follows the project's Option Compare setting.
        If valore <> nuovo Then Controllo = 1
        valore = nuovo
    End Sub
    '*************************************************************************************************************
    '
    '  Funzione che restituisce il valore di un identificativo da un testo in formato
    '   testo = |id1=xxxx|id2=yyyy|
    '   restituisce yyyy per nomvar = id2, altrimenti outpredefinito
    '   ritorno = 1 se trovato, altrimenti = 0
    '
    '*************************************************************************************************************
    Function estraistringadiretto_(ByVal testo As String, ByVal nomvar As String, _
                               Optional ByVal outpredefinito As String = "", Optional ByRef ritorno As Integer = 0 _
                               , Optional ByVal notrim As Integer = 0) As String
        ' A key present without "=" (for example "|flag|") counts as found with an empty value, so
        ' the result is "" and not outpredefinito.
        Dim strout As String

        strout = ""
        ritorno = estraistringadatesto_(testo, nomvar, strout, "=", "|", notrim)
        If ritorno = 0 Then
            estraistringadiretto_ = outpredefinito
        Else
            estraistringadiretto_ = strout
        End If

    End Function

    '*********************************************************************************************************
    '*                  Funzione che verifica se la stringa str1 è una delle stringhe
    '*                  che sono contenute in strbas, scandendolo fino a quando esistono elementi
    '*                  e alla a ricerca del primo elemento (ritorno = 1)
    '**********************************************************************************************************
    Function campostringapresente_(ByVal strbas As String, ByVal str1 As String) As Integer
        ' Compares the first ten "|"-separated items of strbas with the first ten of str1, after
        ' removing spaces and lowering case, and returns 1 at the first equal pair, 0 otherwise.
        ' Example: strbas "A B|c" with str1 "x|ab" gives 1, because "A B" becomes "ab". Each list
        ' ends at the first position that stringaDaElenco_ reports as missing.
        Dim i As Integer
        Dim j As Integer
        Dim nuls As Integer

        i = 1
        Do
            Dim dummy As String = stringaDaElenco_(strbas, i, nuls, "|")
            If nuls = 0 Then Exit Do
            dummy = stringaSenzaSpazi_(dummy, 0)
            For j = 1 To 10
                Dim dummy2 As String = stringaDaElenco_(str1, j, nuls, "|")
                If nuls = 0 Then Exit For
                dummy2 = stringaSenzaSpazi_(dummy2, 0)
                If dummy = dummy2 Then Return 1
            Next j
            i = i + 1
        Loop While i <= 10
        Return 0
    End Function
    '*************************************************************************************************************
    '
    '  Funzione che estrae una stringa da un testo che contiene identificativi
    '  separati da "|" in formato
    '   testo = |id1=xxxx|id2=yyyy|
    '   restituisce strout = yyyy per nomvar = id2 e ritorna 1 se trovato, altrimenti 0
    '   notrim = 1 non elimina gli spazi dopo il segno di uguale e prima del separatore
    '
    '*************************************************************************************************************
    Function estraistringadatesto_(ByVal testo As String, ByVal nomvar As String, _
                               Optional ByRef strout As String = "", _
                               Optional ByVal segnouguale As String = "=", _
                               Optional ByVal separatori As String = "|", _
                               Optional ByVal notrim As Integer = 0 _
                               ) As Integer
        ' The search runs on a normalised copy of testo in the minimal "|key=value|" form: custom
        ' separators become "|", the custom equals sign becomes "=", spaces around "=" and "|" are
        ' removed, and pipes are added at both ends. Example: "id1=xx | id2 = yy" becomes
        ' "|id1=xx|id2=yy|", and nomvar "id2" yields "yy". A value runs from just after "=" to the
        ' next "|".
        Dim i As Integer
        Dim nomtmp As String
        Dim pun1 As Integer
        Dim pun2 As Integer

        strout = ""
        '  ricerca nel testo
        If InStr(1, LCase(testo), LCase(nomvar)) = 0 Then
            ' A quick case-insensitive check on the raw text: a key that does not appear at all
            ' returns 0 before any normalisation.
            estraistringadatesto_ = 0
            Exit Function
        End If
        testo = Trim(testo)
        nomvar = Trim(nomvar)
        '*********************************************
        '
        '  inizio controlli
        '
        '*********************************************
        If Len(segnouguale) <> 1 Or segnouguale = "|" Then
            ' A segnouguale that is not exactly one character, or that is "|", is rejected with a
            ' critical message and 0; an empty separatori is rejected the same way just below.
            MsgBox("estraistringadatesto_ : segnouguale inaccettabile.", MsgBoxStyle.Critical, TITOLOLOC)
            estraistringadatesto_ = 0
            Exit Function
        End If
        If Len(separatori) = 0 Then
            MsgBox("estraistringadatesto_ : separatore inaccettabile.", MsgBoxStyle.Critical, TITOLOLOC)
            estraistringadatesto_ = 0
            Exit Function
        End If
        If nomvar = "" Then
            estraistringadatesto_ = 0
            Exit Function
        ElseIf Len(testo) < 3 Then
            estraistringadatesto_ = 0
            Exit Function
        End If

        '
        '  inizio modifiche a testo per convertire in formato minimo ......
        If separatori <> "|" Then
            ' Each separator character other than "|" is replaced at every occurrence, since the
            ' default ricursivo is 0.
            For i = 1 To Len(separatori)
                If Mid(separatori, i, 1) <> "|" Then
                    sostituisci_stringa(testo, Mid(separatori, i, 1), "|")
                End If
            Next i
        End If
        '  ..... l'uguale
        If segnouguale <> "=" Then
            ' ricursivo 2 stops after the first replacement, so only the first occurrence of
            ' segnouguale becomes "=".
            sostituisci_stringa(testo, segnouguale, "=", , , 0, 2)
        End If
        ' ..... gli spazi consecutivi
        '  dopo av al less sostituito " =" con "="
        '  ora sostituisce "= " con "="
        If notrim = 0 Then
            ' With notrim = 1, spaces after "=" are kept, so a value may begin with spaces.
            sostituisci_stringa(testo, "= ", "=", , , 0, 1)
        End If

        ' Spaces before "=" are removed whatever notrim is, so a key never ends in a space.
        sostituisci_stringa(testo, " =", "=", , , 0, 1)
        ' Pipes at both ends let every key, the first one included, be matched as "|key".
        If Left(testo, 1) <> "|" Then testo = "|" & testo
        If Right(testo, 1) <> "|" Then testo = testo & "|"
        ' ..... gli spazi consecutivi
        sostituisci_stringa(testo, "| ", "|", , , 0, 1)
        ' ..... gli spazi a cavallo del separatore '|'
        '  in testo
        If notrim = 0 Then
            ' With notrim = 1, trailing spaces before "|" stay part of the value.
            sostituisci_stringa(testo, " |", "|", , , 0, 1)
        End If
        '   in nomvar
        If Left(nomvar, 1) <> "|" Then nomvar = "|" & nomvar
        ' The leading "|" on nomvar makes only a whole key match, so "id" does not match inside
        ' "|xid="; nomtmp is the bare-flag form "|key|", found when the key has no "=".
        If Right(nomvar, 1) <> "|" Then
            nomtmp = nomvar & "|"
        Else
            nomtmp = nomvar
        End If

        '********************************************************
        '
        '  fine controlli, inizio ricerca con strutture messe a posto
        '
        '********************************************************
        If InStr(testo, nomtmp) > 0 Then
            ' The bare-flag test is case-sensitive, unlike the value search below, and returns 1
            ' with strout "".
            estraistringadatesto_ = 1
            Exit Function
        ElseIf Right(nomvar, 1) <> "=" Then
            nomvar = nomvar & "="
        End If

        pun1 = InStr(1, LCase(testo), LCase(nomvar))
        If pun1 > 0 Then
            pun1 = pun1 + Len(nomvar)
            '  se trovato esegue copia della stringa sino al prossimo separatore '|'
            pun2 = InStr(pun1, testo, "|")
            ' An empty value, as in "|id2=|", leaves strout "" yet still returns 1.
            If pun2 > pun1 Then
                strout = Mid(testo, pun1, pun2 - pun1)

            End If
            estraistringadatesto_ = 1
            Exit Function
        End If
        estraistringadatesto_ = 0

    End Function
    ''' <summary>
    ''' Renames by copying nf1 to nf2 and then deleting nf1, with ritorno 1 on success. When the
    ''' names are equal after trimming and lowering case, nothing is copied or deleted. A missing
    ''' nf1 is skipped by both steps, and ritorno stays 1.
    ''' </summary>
    Sub RinominaFile(nf1 As String, nf2 As String, ByRef ritorno As Integer, Optional ByVal MessaggioErrore As Integer = 0)
        CopiaFile(nf1, nf2, ritorno, MessaggioErrore)
        If ritorno = 0 Or Trim(LCase(nf1)) = Trim(LCase(nf2)) Then Exit Sub
        eliminaFile(nf1, ritorno, MessaggioErrore)
    End Sub
    ''' <summary>
    ''' Deletes nomfil only if Dir finds it, so a missing file counts as success; any error sets
    ''' ritorno 0 and, with MessaggioErrore = 1, shows a message.
    ''' </summary>
    Sub eliminaFile(nomfil As String, ByRef ritorno As Integer, Optional ByVal MessaggioErrore As Integer = 0)

        ritorno = 1
        On Error GoTo L0

        If Dir(nomfil) <> "" Then
            Kill(nomfil)
        End If
        On Error GoTo 0
        Exit Sub
L0:
        ritorno = 0
        If MessaggioErrore = 1 Then
            MsgBox("Errore nella cancellazione del file :" & vbCr & nomfil, MsgBoxStyle.Exclamation, TITOLOLOC)
        End If
    End Sub
    ''' <summary>
    ''' Copies with FileCopy unless the source is missing or both names match (trimmed, ignoring
    ''' case); both of those cases leave ritorno 1. Errors set ritorno 0 and optionally show a
    ''' message.
    ''' </summary>
    Sub CopiaFile(nf1 As String, nf2 As String, ByRef ritorno As Integer, Optional ByVal MessaggioErrore As Integer = 0)
        ritorno = 1
        On Error GoTo L0

        If Dir(nf1) = "" Or Trim(LCase(nf1)) = Trim(LCase(nf2)) Then
        Else
            FileCopy(nf1, nf2)
        End If
        On Error GoTo 0
        Exit Sub
L0:
        ritorno = 0
        If MessaggioErrore = 1 Then
            MsgBox("Errore nella copia del file :" & vbCr & nf1 & vbCr & "in :" & vbCr & nf2, MsgBoxStyle.Exclamation, TITOLOLOC)
        End If
    End Sub
    '********************************************************************************
    '
    '  da booleano a intero
    '
    '********************************************************************************
    Function InteroDaBooleano_(ByVal opz As Boolean) As Integer
        ' True maps to 1 and False to 0.
        If opz = True Then
            InteroDaBooleano_ = 1
        Else
            InteroDaBooleano_ = 0
        End If
    End Function
    '********************************************************************************
    '
    '  da intero a booleano
    '
    '********************************************************************************
    Function BooleanoDaIntero_(ByVal opz As Integer) As Boolean
        ' Only 1 maps to True; other values such as 2 or -1 give False.
        If opz = 1 Then
            BooleanoDaIntero_ = True
        Else
            BooleanoDaIntero_ = False
        End If
    End Function
    '*********************************************************************************************
    '
    '  funzione che inverte interi 0-1
    '
    '********************************************************************************************
    Function invertiScelta(ByVal scelta As Integer) As Integer
        ' 0 becomes 1, and every other value, not only 1, becomes 0.
        If scelta = 0 Then
            invertiScelta = 1
        Else
            invertiScelta = 0
        End If
    End Function
    '*********************************************************************************************
    '
    '  funzione che inverte booleani
    '
    '********************************************************************************************
    Function invertiScelta(ByVal scelta As Boolean) As Boolean
        ' Boolean negation.
        If scelta = True Then
            invertiScelta = False
        Else
            invertiScelta = True
        End If
    End Function
    ''' <summary>
    ''' Removes spaces and carriage returns (code 13) from both ends of s1, repeating until a pass
    ''' changes nothing, and also stores the result back into s1. Line feeds and tabs are kept.
    ''' Example: a space, a carriage return, "x", a space and two carriage returns become "x".
    ''' </summary>
    Function TrimmaReturn_(ByRef s1 As String) As String
        Dim lung As Integer
        Dim lung1 As Integer

        s1 = Trim(s1)
        lung = Len(s1)
        Do While lung > 0
            lung1 = lung
            If Asc(Left(s1, 1)) = 13 Then
                s1 = Right(s1, lung - 1)
                lung = lung - 1
                ' Stopping here once the text is empty keeps Asc from being given an empty string.
                If lung = 0 Then Exit Do
            End If
            If Asc(Right(s1, 1)) = 13 Then
                s1 = Left(s1, lung - 1)
                lung = lung - 1
            End If
            s1 = Trim(s1)
            lung = Len(s1)
            ' The loop ends when a full pass leaves the length unchanged.
            If lung = lung1 Then Exit Do
        Loop
        TrimmaReturn_ = s1

    End Function
    '********************************************************************************************
    '
    '  funzione che restituisce punto medio segmento in coordinate cartesiane 2d
    '
    '******************************************************************************************
    Sub punto_medio_piano(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal Y2 As Double, _
                              ByRef xp As Double, ByRef yp As Double)

        ' Midpoint by averaging each coordinate, e.g. (0,0) and (4,2) give (2,1).
        xp = (x1 + x2) / 2
        yp = (y1 + Y2) / 2

    End Sub
    ''' <summary>
    ''' The array form writes the midpoint into pm(0) and pm(1); pm must already exist with at least
    ''' two elements.
    ''' </summary>
    Sub punto_medio_piano(ByVal p0 As Double(), ByVal p1 As Double(), ByVal pm As Double())

        punto_medio_piano(p0(0), p0(1), p1(0), p1(1), pm(0), pm(1))

    End Sub
    '********************************************************************************************
    '
    '  funzione che restituisce punto medio segmento in coordinate cartesiane 3d
    '
    '******************************************************************************************
    Sub punto_medio_spazio(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double, _
                        ByRef xp As Double, ByRef yp As Double, ByRef zp As Double)

        ' Each coordinate of the 3D midpoint is the average of the two ends.
        xp = (x1 + x2) / 2
        yp = (y1 + y2) / 2
        zp = (z1 + z2) / 2
    End Sub
    ''' <summary>
    ''' The array form writes into pm(0) to pm(2); pm must already hold three elements.
    ''' </summary>
    Sub punto_medio_spazio(ByVal p0 As Double(), ByVal p1 As Double(), ByVal pm As Double())

        punto_medio_spazio(p0(0), p0(1), p0(2), p1(0), p1(1), p1(2), pm(0), pm(1), pm(2))

    End Sub
    '********************************************************************************************
    '
    '  funzione che restituisce valore intermedio fra v1 e v2 ass y1 e y2
    '
    '******************************************************************************************
    Function interpola_valore_linearmente_( _
                           ByVal x1 As Double, _
                           ByVal x2 As Double, _
                           ByVal y1 As Double, _
                           ByVal y2 As Double, _
                           ByVal xp As Double, _
                           Optional ByVal NULLOLOC_generico As Double = 0.000001 _
                           ) As Double
        ' Linear interpolation through (x1, y1) and (x2, y2), which also extrapolates when xp lies
        ' outside. Example: x1 0, x2 10, y1 2, y2 4, xp 2.5 gives (2*7.5 + 4*2.5) / 10 = 2.5. When
        ' x1 and x2 are closer than the tolerance, the line has no defined slope and the average
        ' of y1 and y2 is returned.
        If Math.Abs(x1 - x2) < NULLOLOC_generico Then
            interpola_valore_linearmente_ = (y1 + y2) / 2
        Else
            interpola_valore_linearmente_ = (y1 * (x2 - xp) + y2 * (xp - x1)) / (x2 - x1)
        End If


    End Function
    '*********************************************************************************
    '
    '  funzione che restituisce valore assoluto a seconda delle condizioni
    '
    '*********************************************************************************
    Function abscondizionato_(ByVal valore As Integer, ByVal segno As Integer) As Integer
        ' Returns the absolute value only when segno is 1; otherwise valore comes back unchanged.
        If segno = 1 Then
            abscondizionato_ = Math.Abs(valore)
        Else
            abscondizionato_ = valore
        End If
    End Function
    ''' <summary>
    ''' Returns the item at 1-based position pos in a carsep-separated list, trimmed, with ritorno
    ''' 1; a missing item gives "" and ritorno 0. One leading separator is ignored and a trailing
    ''' one is added. Example: "a|bb|c" with carsep "|" gives "bb" for pos 2, "c" for pos 3, and ""
    ''' with ritorno 0 for pos 4.
    ''' </summary>
    Function stringaDaElenco_(ByVal testo As String, ByVal pos As Integer, Optional ByRef ritorno As Integer = 0, Optional ByVal carsep As String = ",") As String
        Dim i As Integer
        Dim pun As Integer
        Dim tst As String

        tst = Trim(testo)
        If Left(tst, 1) = carsep Then tst = Right(tst, tst.Length - 1)
        If Right(tst, 1) <> carsep Then tst = tst & carsep
        ' Empty text becomes just the separator, so it holds no items.
        If Len(tst) < 2 Then
            stringaDaElenco_ = ""
            ritorno = 0
        Else
            pun = 1
            ' Each pass jumps past the next separator; a separator at the end, or just before it,
            ' means pos lies past the last item.
            For i = 1 To pos - 1
                pun = InStr(pun, tst, carsep)
                If pun = 0 Or pun >= Len(tst) - 1 Then
                    stringaDaElenco_ = ""
                    ritorno = 0
                    GoTo finfunz
                End If
                pun = pun + 1
            Next i

            ' The item ends at the first separator after its first character.
            stringaDaElenco_ = Trim(Mid(tst, pun, InStr(pun + 1, tst, carsep) - pun))
            ritorno = 1

        End If
finfunz:
    End Function
    ''' <summary>
    ''' Cotangent as 1 / tan. An angle whose absolute value is at most NulLoc returns 0 with ritorno
    ''' 0 instead of dividing by a near-zero tangent; the check covers angles near zero only.
    ''' </summary>
    Function cotan_(ByVal v1 As Double, Optional ByVal NulLoc As Double = 0.000000000000001, Optional ByRef ritorno As Integer = 1) As Double
        If Math.Abs(v1) > NulLoc Then
            ritorno = 1
            cotan_ = 1 / Math.Tan(v1)
        Else
            cotan_ = 0
            ritorno = 0
        End If
    End Function
    ''' <summary>
    ''' Current local time as year_month_day_hour_minute with zero-padded fields; text order matches
    ''' time order, and data_trasforma_in_date_ parses this layout back.
    ''' </summary>
    Function dataSalvataggio_() As String
        dataSalvataggio_ = Format(Now, "yyyy_MM_dd_HH_mm")
    End Function
    '*********************************************************************************************
    '
    '   Funzione che converte in classe date la data in formato yyyy/mm/gg hh:nn:ss
    '
    '*********************************************************************************************
    Function data_trasforma_in_date_(ByVal stringatipofile As String) As Date
        ' Overwrites characters 5, 8, 11 and 14 with "/", "/", " " and ":", turning text in the
        ' dataSalvataggio_ layout (underscores at exactly those positions) into year/month/day
        ' hour:minute before CDate. The input must be at least 14 characters long.
        Mid(stringatipofile, 5, 1) = "/"
        Mid(stringatipofile, 8, 1) = "/"
        Mid(stringatipofile, 11, 1) = " "
        Mid(stringatipofile, 14, 1) = ":"
        data_trasforma_in_date_ = CDate(stringatipofile)

    End Function
    '*********************************************************************************************
    '
    '   Funzione che trasforma la stringa in una a lunghezza fissa
    '
    '*********************************************************************************************
    Function StringaLungFissa_(ByVal str1 As String, ByVal lun As Integer) As String
        ' Pads with trailing spaces to lun characters; longer text is returned whole, not cut.
        If Len(str1) < lun Then str1 = str1 & Space(lun - Len(str1))
        StringaLungFissa_ = str1
    End Function
    '*********************************************************************************************
    '
    '   Funzione che trasforma il numero in una stringa a lunghezza fissa
    '
    '*********************************************************************************************
    Function StringaLungFissa_(ByVal numero As Double, ByVal lun As Integer, Optional ByVal decimali As Integer = -1) As String
        ' Optional rounding uses Math.Round, which rounds halves to even, and decimali = -1 skips
        ' it; CStr then follows the current culture, and the text is padded like the String
        ' overload.
        Dim str1 As String

        '  arrotondamento se decide
        If decimali >= 0 Then numero = Math.Round(numero, decimali)
        '  trasforma in stringa
        str1 = CStr(numero)

        If Len(str1) < lun Then str1 = str1 & Space(lun - Len(str1))
        StringaLungFissa_ = str1
    End Function
    '*********************************************************************************************
    '
    '   Funzione che trasforma l'angolo da radianti in gradi
    '
    '*********************************************************************************************
    Function angoloDaRadAGradi_(ByVal ang As Double) As Double
        ' Radians to degrees, e.g. pi gives 180.
        angoloDaRadAGradi_ = ang * 180 / Math.PI
    End Function
    '*********************************************************************************************
    '
    '   Funzione che trasforma l'angolo da gradi in radianti
    '
    '*********************************************************************************************
    Function angoloDaGradiARad_(ByVal ang As Double) As Double
        ' Degrees to radians, e.g. 180 gives pi.
        angoloDaGradiARad_ = ang / 180 * Math.PI
    End Function

    '*********************************************************************************************
    '*********************************************************************************************
    '
    '   Funzione che il punto appartiene alla poligonale ?
    '
    '   nLineReg					- Nro.Linee da spezzare			
    '   XLReg() & YLReg()			- Coordinate lati da spezzare	
    '   XPt & YPt            		- r/s punto	              		
    '
    ' Ritorna 0 esterno
    ' Ritorna 1 interno
    ' Ritorna 2 sul contorno
    '*********************************************************************************************
    '*********************************************************************************************
    Function RegionMember_(ByVal xPt As Double, _
                           ByVal yPt As Double, _
                           ByVal nLineReg As Integer, _
                           ByVal XLReg() As Double, _
                           YLReg() As Double, _
                           Optional ByVal toller As Double = 0.000001 _
                           ) As Integer
        ' Ray-casting test of a point against a closed polygon whose vertices are
        ' XLReg(1..nLineReg) and YLReg(1..nLineReg), index 0 unused. For each edge it finds where
        ' the horizontal line through the point meets the edge and counts the meetings to the
        ' right of the point; it returns 2 as soon as the point lies on an edge within toller. An
        ' odd count means inside (1) and an even count outside (0).
        Dim xMin, yMin, xMax, yMax As Double
        Dim dx, dy As Double
        Dim d0 As Integer
        Dim xInt As Double
        Dim numCross As Integer
        Dim i As Integer
        Dim dummy As Integer


        numCross = 0
        RegionMember_ = 1

        '  La poligonale e' definita con ingresso antiorario quindi entrante se d= 1 uscente se d= -1 !!!!

        d0 = 0

        ' Edge i runs from vertex i to vertex i + 1.
        For i = 1 To nLineReg
            xMin = XLReg(i)
            yMin = YLReg(i)
            ' The last edge closes the polygon back to vertex 1.
            If i = nLineReg Then
                xMax = XLReg(1)
                yMax = YLReg(1)
            Else
                xMax = XLReg(i + 1)
                yMax = YLReg(i + 1)
            End If

            dx = Math.Abs(xMin - xMax)
            dy = Math.Abs(yMin - yMax)

            ' Only edges with real height can be crossed; a horizontal edge (dy within toller) can
            ' only put the point on the boundary.
            If dy > toller Then
                '
                '  Verifica segmento in Y e trova X
                If Math.Abs(yPt - yMin) > toller And Math.Abs(yPt - yMax) > toller Then
                    ' x on the edge at the point's height, by similar triangles; at a vertex's
                    ' height the vertex x is used directly so rounding cannot move the hit off the
                    ' vertex.
                    xInt = (yPt - yMin) / (yMax - yMin) * (xMax - xMin) + xMin
                ElseIf Math.Abs(yPt - yMin) <= toller Then
                    xInt = xMin
                ElseIf Math.Abs(yPt - yMax) <= toller Then
                    xInt = xMax
                End If
                '
                ' verifica che il punto è nel box del segmento
                If Math.Abs(xMin - xInt) - dx <= toller And Math.Abs(xMax - xInt) - dx <= toller And _
                   Math.Abs(yMin - yPt) - dy <= toller And Math.Abs(yMax - yPt) - dy <= toller Then
                    '   Se punto su vertice del lato
                    If xInt >= xPt + toller Then
                        ' The ray passes exactly through a vertex: d0 records whether the first
                        ' edge at that vertex lies above (1) or below (-1) the ray, and the
                        ' partner edge adds a second crossing only when it lies on the same side.
                        ' Example: a peak with both edges above counts 2 and keeps the parity,
                        ' while one edge above and one below counts 1, a real crossing.
                        If (Math.Abs(xInt - xMin) < toller And Math.Abs(yPt - yMin) < toller) Or _
                           (Math.Abs(xInt - xMax) < toller And Math.Abs(yPt - yMax) < toller) Then
                            If d0 = 0 Then
                                numCross = numCross + 1
                                '  quando il punto è al suo livello, controlla quali sono punti alti
                                'IN 1 e OUT -1
                                If (yMax + yMin) / 2 - yPt > 0 Then
                                    d0 = 1
                                Else
                                    d0 = -1
                                End If
                            ElseIf d0 = 1 Then
                                '  quando il punto è al livello del vertice, controlla quali sono punti alti
                                'IN 1 e OUT -1

                                If (yMax + yMin) / 2 - yPt > 0 Then
                                    numCross = numCross + 1
                                    d0 = 0
                                Else
                                    d0 = 0
                                End If
                            ElseIf d0 = -1 Then
                                If (yMax + yMin) / 2 - yPt > 0 Then
                                    d0 = 0
                                Else
                                    numCross = numCross + 1
                                    d0 = 0
                                End If
                            End If
                        Else
                            ' An ordinary crossing inside the edge counts once and clears any
                            ' pending vertex state.
                            numCross = numCross + 1
                            d0 = 0
                        End If
                        '  Se punto sul lato i = 2 (IN)
                    ElseIf Math.Abs(xInt - xPt) < toller Then
                        ' The intersection falls at the point's own x, so the point is on the
                        ' edge.
                        RegionMember_ = 2
                        Exit Function
                    End If
                End If
            Else
                '
                ' Trova se il punto è sulla linea nord del quadrato
                If Math.Abs(yPt - yMin) < toller And Math.Abs(xMin - xPt) - dx <= toller And Math.Abs(xMax - xPt) - dx <= toller Then
                    ' The point lies on a horizontal edge within toller.
                    RegionMember_ = 2
                    Exit Function
                End If
            End If

            ' dummy keeps the vertex state left by the first edge.
            If i = 1 Then
                dummy = d0
            End If
        Next i

        ' When the first and last edges end with opposite directions, the closing vertex shared by
        ' them was counted once for each, although the boundary passes through it, so one crossing
        ' is taken back.
        If dummy * d0 = -1 Then
            numCross = numCross - 1

        End If


        ' Int(n/2) equals n/2 only for even n, and an even count means outside.
        If Int(numCross / 2) = numCross / 2 Then RegionMember_ = 0

    End Function
    ''' <summary>
    ''' Area from diameter, pi*d^2/4; d = 2 gives pi.
    ''' </summary>
    Function areaCerchio_(ByVal dia As Double) As Double
        areaCerchio_ = dia * dia * Math.PI / 4
    End Function
    ''' <summary>
    ''' Inverse of areaCerchio_: diameter from area, so pi gives 2.
    ''' </summary>
    Function diamCerchio_(ByVal area As Double) As Double
        diamCerchio_ = Math.Sqrt(area * 4 / Math.PI)
    End Function


    '********************************************************************************************
    '               PRENDE LE VARIABILI DI SELEZIONE GRUPPI
    '
    '  Ritorna 
    '          0 = OPERAZIONE FALLITA
    '          1 = OPERAZIONE OK
    '********************************************************************************************
    Function stringa_selezi_(ByVal NroEle As Integer, _
                              ByVal NomEle() As Integer, _
                              ByRef ritorno As Integer) As String
        ' Turns a list of element numbers into range text: genera_selezi sorts the list and packs
        ' consecutive numbers into pairs kept from index 1 of these work arrays, and the
        ' formatting overload prints them. Example: {5, 1, 2, 3, 7} gives "1-3, 5, 7". An empty
        ' list gives "" with ritorno 1.
        Dim y0(256) As Integer
        Dim y1(256) As Integer
        Dim genera2 As String
        Dim nsel As Integer

        '****************************************
        '
        '   inizializzazione
        '
        '*****************************************

        ritorno = 1
        If NroEle = 0 Then stringa_selezi_ = "" : Exit Function
        ' genera_selezi sorts NomEle in place, so the caller's array comes back sorted.
        genera_selezi(NroEle, _
                           NomEle, _
                           nsel, _
                           y0, _
                           y1, _
                           ritorno)
        If ritorno = 0 Then stringa_selezi_ = "" : Exit Function
        genera2 = stringa_selezi_(nsel, y0, y1, ritorno)
        If ritorno = 0 Then stringa_selezi_ = "" : Exit Function
        stringa_selezi_ = genera2

    End Function
    '********************************************************************************************
    '               PRENDE VARIABILI DALLA  STRINGA DI SELEZI
    '
    '  Ritorna 
    '          0 = OPERAZIONE FALLITA
    '          1 = OPERAZIONE OK
    '********************************************************************************************
    Function stringa_selezi_(ByVal NroEl1 As Integer, _
                              ByVal NomEl1() As Integer, _
                              ByVal NroEl2 As Integer, _
                              ByVal NomEl2() As Integer, _
                              ByRef ritorno As Integer) As String
        ' Two-list form: covers the span from the smallest to the largest number of NomEl1, and
        ' cuts out a gap of NomEl1 only where NomEl2 has a number inside it. Example with NomEl1
        ' {1, 2, 5, 6}: NomEl2 {3} gives "1-2, 5-6", while NomEl2 {7} gives "1-6". Both arrays are
        ' sorted in place.
        Dim y0(256) As Integer
        Dim y1(256) As Integer
        Dim y2 As Integer
        Dim genera2 As String

        ritorno = 1
        

        genera_selezi(NroEl1, _
                           NomEl1, _
                           NroEl2, _
                           NomEl2, _
                           y2, _
                           y0, _
                           y1, _
                           ritorno)

        If ritorno = 0 Then stringa_selezi_ = "" : Exit Function
        genera2 = stringa_selezi_(y2, y0, y1, ritorno)
        If ritorno = 0 Then stringa_selezi_ = "" : Exit Function
        stringa_selezi_ = genera2
    End Function
    '********************************************************************************************
    '               PRENDE LE VARIABILI DALLA  STRINGA DI SELEZI
    '
    '  Ritorna 
    '          0 = OPERAZIONE FALLITA
    '          1 = OPERAZIONE OK
    '********************************************************************************************
    Function stringa_selezi_(ByVal nsel As Integer, _
                              ByVal n1sel() As Integer, _
                              ByVal n2sel() As Integer, _
                              ByRef ritorno As Integer) As String
        ' Prints ranges n1sel(1..nsel) to n2sel(1..nsel) as "a-b", or as "a" when both ends match,
        ' joined by ", ". The text is limited to 256 characters including the leading separator;
        ' the first range that would exceed the limit shows a message, clears the result and sets
        ' ritorno 0.
        Dim i As Integer
        Dim a As String


        ritorno = 1
        

        If nsel = 0 Then stringa_selezi_ = "" : Exit Function
        stringa_selezi_ = ""
        For i = 1 To nsel
            If n1sel(i) = n2sel(i) Then
                a = CStr(n1sel(i))
            Else
                a = CStr(n1sel(i)) & "-" & CStr(n2sel(i))
            End If
            If stringa_selezi_.Length + a.Length + 2 > 256 Then
                MsgBox("Stringa di selezione troppo lunga.", MsgBoxStyle.Exclamation, TITOLOLOC)
                ritorno = 0
                stringa_selezi_ = ""
                Exit Function
            End If
            stringa_selezi_ = stringa_selezi_ & ", " & a
        Next i
        If stringa_selezi_.Length > 0 Then
            ' Drops the ", " in front of the first range.
            stringa_selezi_ = Right(stringa_selezi_, stringa_selezi_.Length - 2)
        End If

    End Function
    '********************************************************************************************
    '               PRENDE LE VARIABILI DI SELEZIONE GRUPPI
    '
    '  Ritorna 
    '          0 = OPERAZIONE FALLITA
    '          1 = OPERAZIONE OK
    '********************************************************************************************
    Sub genera_selezi(ByRef NroEle As Integer, _
                              ByVal NomEle() As Integer, _
                              ByRef nsel As Integer, _
                              ByVal n1sel() As Integer, _
                              ByVal n2sel() As Integer, _
                              ByRef ritorno As Integer)
        ' Sorts NomEle in place and packs it into ranges in n1sel and n2sel from index 1: a number
        ' one above the current range end extends that range, and any other number opens a new
        ' one. Example: sorted {1, 2, 3, 5, 7} gives (1,3), (5,5), (7,7) and nsel 3. Opening a
        ' range when nsel has reached UBound(n1sel) - 1 fails with a message, ritorno 0 and nsel
        ' 0.
        Dim i As Integer

        ritorno = 1


        If NroEle = 0 Then
            nsel = 0
            Exit Sub
        End If

        ordinavettore(NroEle, NomEle)

        nsel = 1
        n1sel(1) = NomEle(0)
        n2sel(1) = NomEle(0)
        For i = 1 To NroEle - 1
            If NomEle(i) = n2sel(nsel) + 1 Then
                n2sel(nsel) = NomEle(i)
            Else
                If nsel >= UBound(n1sel) - 1 Then
                    ritorno = 0
                    MsgBox("E' stato raggiunto il numero massimo di elementi selezionabili.", MsgBoxStyle.Exclamation, TITOLOLOC)
                    nsel = 0
                    Exit Sub
                End If
                nsel = nsel + 1
                n1sel(nsel) = NomEle(i)
                n2sel(nsel) = NomEle(i)
            End If

        Next i

    End Sub
    '********************************************************************************************
    '               PRENDE LE VARIABILI DI SELEZIONE GRUPPI
    '
    '  Ritorna 
    '          0 = OPERAZIONE FALLITA
    '          1 = OPERAZIONE OK
    '********************************************************************************************
    Sub genera_selezi(ByRef NroEl1 As Integer, _
                             ByVal NomEl1() As Integer, _
                             ByRef NroEl2 As Integer, _
                             ByVal NomEl2() As Integer, _
                             ByRef nsel As Integer, _
                             ByVal n1sel() As Integer, _
                             ByVal n2sel() As Integer, _
                             ByRef ritorno As Integer)
        ' Starts from one range spanning the smallest to the largest value of NomEl1, then walks
        ' the gaps of NomEl1 in ascending order, cutting a gap fi..ff out of the ranges only when
        ' NomEl2 has a number inside it. An empty NomEl1 gives no ranges, and an empty NomEl2
        ' leaves the single span.
        Dim i, j, k As Integer
        Dim l0 As Integer
        Dim fi, ff As Integer
        Dim ri As Integer


        ritorno = 1


        If NroEl1 = 0 Then
            nsel = 0
            Exit Sub
        End If
        ordinavettore(NroEl1, NomEl1)
        ordinavettore(NroEl2, NomEl2)

        ' After sorting, the first and last entries give the whole span.
        nsel = 1
        n1sel(1) = NomEl1(0)
        n2sel(1) = NomEl1(NroEl1 - 1)
        '
        ' cerca vuoti nella numerazione originaria 
        ' i = punat deselezionato, ff = fine deselez, fi= inizio deselez
        '

        If NroEl2 = 0 Then Exit Sub
        i = 0
        ri = 0
        Do While i < NroEl1 - 1
            l0 = 0
            For j = i + 1 To NroEl1 - 1
                '  se trova vuoto aggiorna indici fi ff, esce da Do Loop i
                '  e passa alla ricerca di stringhe stessa cosa 
                If NomEl1(j) > NomEl1(j - 1) + 1 Then
                    ' fi..ff are the missing numbers between two neighbours, e.g. 2 and 5 give
                    ' 3..4; i moves to j so the next search starts after this gap.
                    fi = NomEl1(j - 1) + 1
                    ff = NomEl1(j) - 1
                    i = j
                    l0 = 1
                    Exit For
                End If

            Next j
            ' No further gap exists, so the ranges are final.
            If l0 = 0 Then Exit Do
            '
            ' cerca gruppi deselezionati nella seconda variabile
            '  Se trova gruppi allora aggiorna le stringhe al netto .....
            '
            l0 = 0
            ' Both lists are sorted and gaps are visited in ascending order, so the scan of NomEl2
            ' resumes at ri, just after the previous hit.
            For j = ri To NroEl2 - 1
                If NomEl2(j) >= fi And NomEl2(j) <= ff Then l0 = 1 : ri = j + 1 : Exit For
            Next j

            If l0 = 1 Then
                j = 1
                ' Each current range is tested against the gap fi..ff: a range lying wholly inside
                ' it is dropped, and the other branches adjust ranges that overlap it.
                Do While j <= nsel
                    If n1sel(j) >= fi And n2sel(j) <= ff Then
                        '
                        '  se trova gruppi allora aggiorna le stringhe al netto .....
                        '
                        For k = j To nsel - 1
                            n1sel(j) = n1sel(j + 1)
                            n2sel(j) = n2sel(j + 1)
                        Next k
                        nsel = nsel - 1
                    ElseIf n1sel(j) >= fi And n1sel(j) <= ff And n2sel(j) > ff Then
                        n1sel(j) = ff + 1
                    ElseIf n2sel(j) <= ff And n2sel(j) >= fi And n1sel(j) < fi Then
                        n2sel(j) = ff - 1
                    ElseIf n1sel(j) < fi And n2sel(j) > ff Then
                        ' Split: the range keeps a..fi-1 and a new range ff+1..b is inserted right
                        ' after it, shifting the later ranges up. Example: (1,6) with gap 3..4
                        ' becomes (1,2) and (5,6).
                        nsel = nsel + 1
                        ' A split adds a range; going past UBound(n1sel) fails with a message,
                        ' ritorno 0 and nsel 0.
                        If nsel > UBound(n1sel) Then
                            MsgBox("E' stato raggiunto il numero massimo di elementi.", MsgBoxStyle.Exclamation, "SELEZIONE MILTIPLA PER NOME")
                            ritorno = 0
                            nsel = 0
                            Exit Sub
                        End If
                        For k = nsel To j + 2 Step -1
                            n1sel(k) = n1sel(k - 1)
                            n2sel(k) = n2sel(k - 1)
                        Next k
                        n1sel(j + 1) = ff + 1
                        n2sel(j + 1) = n2sel(j)
                        n2sel(j) = fi - 1

                    End If
                    j = j + 1
                Loop
            End If
        Loop

    End Sub
    '********************************************************************************************
    '               RESTITUISCE IL VETTORE DALLE VARIABILI DI SELEZIONE
    '
    '  Ritorna 
    '          0 = OPERAZIONE FALLITA
    '          1 = OPERAZIONE OK
    '********************************************************************************************
    Sub vettoreSelezi(ByVal nsel As Integer, _
                                ByVal n1sel() As Integer, _
                                ByVal n2sel() As Integer, _
                                ByRef NroEle As Integer, _
                                ByVal NomEle() As Integer, _
                                ByRef ritorno As Integer)
        ' Expands ranges n1sel(1..nsel) to n2sel(1..nsel) into single numbers in NomEle from index
        ' 0, in range order, skipping numbers already added through a linear search, so
        ' overlapping ranges yield each number once. Example: (1,3) and (2,4) give {1, 2, 3, 4}.
        ' NomEle takes at most UBound(NomEle) - 1 numbers; reaching that limit shows a message and
        ' sets NroEle and ritorno to 0.
        Dim i, j, k As Integer
        Dim loc As Integer
        ' legge le variabili di selezionenei array di seleziona
        ritorno = 1

        If nsel = 0 Then
            NroEle = 0
            Exit Sub
        End If
        '  inizializzazione
        NroEle = 0
        For j = 1 To nsel
            '  ciclo di gruppo
            For i = n1sel(j) To n2sel(j)
                '  effettua controllo di doppio
                loc = 0
                For k = 0 To NroEle - 1
                    If NomEle(k) = i Then loc = 1 : Exit For
                Next k
                If loc = 0 Then
                    If NroEle >= UBound(NomEle) - 1 Then
                        MsgBox("E' stato raggiunto il numero massimo di elementi selezionabili.", MsgBoxStyle.Exclamation, TITOLOLOC)
                        NroEle = 0
                        ritorno = 0
                        Exit Sub
                    End If
                    NroEle = NroEle + 1
                    NomEle(NroEle - 1) = i
                End If
            Next i
        Next j
    End Sub

    '********************************************************************************************
    '             DECODIFICA LA STRINGA DI SELEZIONE IN INTERI
    '
    '********************************************************************************************
    Sub decodi_selezi(ByVal str1 As String, _
                          ByRef nsel As Integer, _
                          ByVal n1sel() As Integer, _
                          ByVal n2sel() As Integer, _
                          Optional ByRef ritorno As Integer = 0)
        ' Parses range text such as "1-3, 5" back into n1sel and n2sel from index 1. Text after
        ' the first "|" is a label and is dropped, unless the "|" is the first character. Each
        ' comma-separated piece is a single number or, split at its last "-", a range; Val reads
        ' the numbers and ignores spaces. Pieces giving a value below 1, or a reversed range, are
        ' discarded, so empty pieces and negatives vanish. Example: "1-3, 5|gruppo" gives (1,3),
        ' (5,5) and nsel 2.
        Dim i, j, k As Integer
        Dim pun1, pun2 As Integer
        Dim stringacommento As String

        ritorno = 1
        ' vede se c'è un commento di identificazione e sottrae la stringa di selezione
        pun1 = InStr(1, str1, "|")
        If pun1 > 1 Then
            stringacommento = Right(str1, Len(str1) - pun1)
            str1 = Left(str1, pun1 - 1)
        Else
            stringacommento = ""
        End If

        nsel = 0
        pun2 = 0
        pun1 = 0
        ' A final comma closes the last piece, so the loop handles it like the others.
        str1 = str1 & ","
        For i = 1 To Len(str1)
            If Mid(str1, i, 1) = "," Then
                '  ricerca se c'è un range da espandere
                pun2 = pun1
                pun1 = i
                j = 0
                For k = pun2 + 1 To pun1 - 1
                    If Mid(str1, k, 1) = "-" Then j = k

                Next k
                ' Capacity is checked before each piece, even one later discarded; at most
                ' UBound(n1sel) - 1 pieces are stored.
                If nsel >= UBound(n1sel) - 1 Then
                    ritorno = 0
                    nsel = 0
                    MsgBox("E' stato raggiunto il numero massimo di elementi selezionabili.", MsgBoxStyle.Exclamation, TITOLOLOC)
                    Exit Sub
                End If
                nsel = nsel + 1
                If j <> 0 Then
                    '  c'è un range da trasformare
                    n1sel(nsel) = CInt(Val(Mid(str1, pun2 + 1, j - pun2 - 1)))
                    n2sel(nsel) = CInt(Val(Mid(str1, j + 1, pun1 - j - 1)))
                Else
                    '
                    n1sel(nsel) = CInt(Val(Mid(str1, pun2 + 1, pun1 - pun2 - 1)))
                    n2sel(nsel) = n1sel(nsel)
                End If
                If n1sel(nsel) < 1 Or n2sel(nsel) < 1 Or n2sel(nsel) < n1sel(nsel) Then nsel = nsel - 1
            End If
        Next i

    End Sub
End Module
End Namespace
