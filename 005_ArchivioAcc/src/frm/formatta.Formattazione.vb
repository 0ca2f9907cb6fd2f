' Turns numbers into text driven by a command string, where each command is a parenthesised tag
' such as (cd_nn), (fd_nn) or (sc_text). formatta2_ scales the value and applies rounding in a
' fixed order: significant digits first, then decimals, with (dv_nn) rewritten into (cd_nn)
' beforehand. It then builds the text from Str, pads or fits it to a width, and finally appends a
' suffix through stringadicoda. posizionepunto_ locates the decimal point for the padding steps,
' while testoformattato_ separately aligns plain text. A malformed command shows a message box and
' yields an empty string.
Imports ArchivioAcc.VarBan

Namespace frm
Partial Module formatta
    ''' <summary>
    ''' Caption of the error message boxes shown for malformed formatting commands.
    ''' </summary>
    Const TITOLOMSG = "DOLMENWIN - FORMATTA"

    ''' <summary>
    ''' Rounds to the given count of significant digits by formatting in scientific notation with
    ''' that many mantissa digits, then converting the text back to Double; for example 1234.5 with
    ''' 2 gives ".12E+04", which is 1200.
    ''' </summary>
    Function cifre_significative_(ByVal valore As Double, ByVal cifre As Integer) As Double
        cifre_significative_ = Format(valore, "." & StrDup(cifre, "0") & "E+00")
    End Function

    ''' <summary>
    ''' The result is built in stringa_senza_e, and every error branch exits leaving the empty
    ''' string set below. Tags are found case-insensitively, and each nn is read as the two
    ''' characters after the four-character tag.
    ''' </summary>
    Function formatta2_(ByVal valore As Double, ByVal operazioni As String, Optional ByVal moltiplicatore As Double = 1) As String
        Dim solospazi As String = " "
        Dim n_car_fisso, crc_ As Integer
        formatta2_ = ""
        Dim spessore_testo As Integer

        Dim x, numero_per_arrotondare, pp, pZ, n_car_finale As Integer
        Dim stringa_senza_e As String

        valore = valore * moltiplicatore
        ' With no commands the scaled value is only converted and trimmed.
        If operazioni = "" Then
            formatta2_ = Trim(Str(valore))
        Else
            If Math.Abs(moltiplicatore) > FR1_NULLO Then
                ' spessore_testo counts the decimal places the multiplier shifts and is used to
                ' adjust (dv_nn); the 0.19897 offset biases the rounding of log10. For example,
                ' 1000 gives -round(2.801) = -3 and 0.001 gives -round(-3.199) = 3. The threshold
                ' check keeps zero out of the logarithm.
                spessore_testo = -CInt(Math.Round((Math.Log(Math.Abs(moltiplicatore)) / Math.Log(10)) - 0.19897))
            Else
                spessore_testo = 0
            End If
            If InStr(1, LCase(operazioni), "(cu_", CompareMethod.Text) > 0 Then format_convertiunitadastringa(valore, operazioni, spessore_testo)
            n_car_fisso = 10
            crc_ = 10
            x = InStr(1, LCase(operazioni), "(cs_", CompareMethod.Text)
            If x > 0 Then
                numero_per_arrotondare = Val(Mid(operazioni, x + 4, 2))
                If numero_per_arrotondare > 0 Then
                    ' (cs_nn) replaces the value itself, so any later (cd_nn) rounds the already
                    ' reduced value.
                    valore = cifre_significative_(valore, numero_per_arrotondare)
                    crc_ = numero_per_arrotondare
                Else
                    MsgBox("comando (cs_nn) errato.", MsgBoxStyle.Critical, TITOLOMSG)
                    Exit Function
                End If
            End If
            x = InStr(1, LCase(operazioni), "(dv_", CompareMethod.Text)
            If x > 0 Then
                numero_per_arrotondare = Val(Mid(operazioni, x + 4, 2))
                If numero_per_arrotondare > -1 Then
                    numero_per_arrotondare = numero_per_arrotondare + spessore_testo

                    If numero_per_arrotondare < 0 Then numero_per_arrotondare = 0
                    If numero_per_arrotondare < 100 Then

                        ' (dv_nn) is rewritten in place as (cd_nn) with the shifted count,
                        ' zero-padded to two digits: Str adds a leading space, so 3 - Len gives
                        ' one zero for a single digit. The slice after it assumes the original tag
                        ' is exactly seven characters. For example, (dv_05) with multiplier 1000
                        ' becomes (cd_02).
                        operazioni = Left(operazioni, x - 1) & "(cd_" & StrDup(3 - Len(Str(numero_per_arrotondare)), "0") & Trim(Str(numero_per_arrotondare)) & ")" & Right(operazioni, Len(operazioni) - x - 6)

                    Else
                        MsgBox("comando (dv_nn) errato (1).", MsgBoxStyle.Critical, TITOLOMSG)
                        Exit Function
                    End If
                Else
                    MsgBox("comando (dv_nn) errato (2).", MsgBoxStyle.Critical, TITOLOMSG)
                    Exit Function
                End If
            End If
            x = InStr(1, LCase(operazioni), "(cd_", CompareMethod.Text)
            If x > 0 Then
                numero_per_arrotondare = Val(Mid(operazioni, x + 4, 2))
                If numero_per_arrotondare > -1 Then
                    ' Math.Round accepts at most 15 decimals, so larger counts are capped here
                    ' while n_car_fisso keeps the requested count for padding.
                    valore = Math.Round(valore, Math.Min(numero_per_arrotondare, 15))
                    n_car_fisso = numero_per_arrotondare
                Else
                    MsgBox("comando (cd_nn) errato.", MsgBoxStyle.Critical, TITOLOMSG)
                    Exit Function
                End If
            End If
            stringa_senza_e = Trim(Str(valore))

            ' Decimal padding applies only when Str did not produce exponent notation;
            ' posizionepunto_ may append a trailing dot so the decimals can be counted.
            If InStr(1, LCase(stringa_senza_e), "e", CompareMethod.Text) < 1 Then
                pp = posizionepunto_(stringa_senza_e)
                If InStr(1, LCase(operazioni), "(cd_", CompareMethod.Text) > 0 Then
                    pZ = InStr(1, LCase(operazioni), "(zr_", CompareMethod.Text)
                    If pZ > 0 Then
                        solospazi = Mid(operazioni, pZ + 4, 1)
                    Else
                        solospazi = " "
                    End If
                    ' Decimals are padded to n_car_fisso with the (zr_c) character or spaces; for
                    ' example 3.5 with (cd_03)(zr_0) gives "3.500".
                    If Len(stringa_senza_e) - pp < n_car_fisso Then stringa_senza_e = stringa_senza_e & StrDup(n_car_fisso - (Len(stringa_senza_e) - pp), solospazi)
                End If
            End If


            x = InStr(1, LCase(operazioni), "(fd_", CompareMethod.Text)
            If x = 0 Then x = InStr(1, LCase(operazioni), "(fs_", CompareMethod.Text)
            If x > 0 Then
                n_car_finale = Val(Mid(operazioni, x + 4, 2))
                If n_car_finale < 2 Then
                    MsgBox("comando (fd_nn) o (fs_nn) errato.", MsgBoxStyle.Critical, TITOLOMSG)
                    Exit Function
                End If
                If InStr(1, LCase(stringa_senza_e), "e", CompareMethod.Text) < 1 Then
                    If Len(stringa_senza_e) < n_car_finale Then
                        ' Text shorter than the field is right-justified with spaces.
                        stringa_senza_e = StrDup(n_car_finale - Len(stringa_senza_e), " ") & stringa_senza_e
                    Else
                        If Len(stringa_senza_e) > n_car_finale Then
                            ' When the integer part alone fills the width, the decimals are
                            ' dropped and Format rounds the value.
                            If pp - 1 = n_car_finale Then
                                stringa_senza_e = Format(valore, StrDup(pp - 1, "#"))
                            Else
                                If pp - 1 < n_car_finale Then
                                    ' The pattern keeps pp-1 integer digits, the dot and
                                    ' n_car_finale-pp decimals, exactly the width; Format may drop
                                    ' trailing digits, and the shortfall is then padded after
                                    ' posizionepunto_ ensures a dot.
                                    stringa_senza_e = Format(valore, StrDup(pp - 1, "#") & "." & StrDup(n_car_finale - pp, "#"))
                                    If Len(stringa_senza_e) < n_car_finale Then
                                        pp = posizionepunto_(stringa_senza_e)
                                        stringa_senza_e = stringa_senza_e & StrDup(n_car_finale - Len(stringa_senza_e), solospazi)
                                    End If
                                Else
                                    ' The integer part is wider than the field; below 4 characters
                                    ' there is no room for an exponent form, so the field becomes
                                    ' asterisks.
                                    If n_car_finale < 4 Then
                                        formatta2_ = StrDup(n_car_finale, "*")
                                        Call stringadicoda(formatta2_, operazioni)
                                        Exit Function
                                    End If
                                    stringa_senza_e = Format(valore, "." & StrDup(n_car_finale - 3, "#") & "E-0")
                                End If
                            End If
                        End If
                    End If
                End If
                If InStr(1, LCase(stringa_senza_e), "e", CompareMethod.Text) > 0 Then
                    ' Tries ever fewer mantissa digits until the exponent form fits, left-padding
                    ' it when shorter; if no digit count fits, the field becomes asterisks.
                    For x = n_car_finale - 3 To 1 Step -1
                        stringa_senza_e = Format(valore, "." & StrDup(x, "#") & "E-0")
                        If Len(stringa_senza_e) = n_car_finale Then Exit For
                        If Len(stringa_senza_e) < n_car_finale Then
                            stringa_senza_e = StrDup(n_car_finale - Len(stringa_senza_e), " ") & stringa_senza_e
                            Exit For
                        End If
                    Next x
                    If Len(stringa_senza_e) <> n_car_finale Then
                        formatta2_ = StrDup(n_car_finale, "*")
                        Call stringadicoda(formatta2_, operazioni)
                        Exit Function
                    End If
                End If
                If InStr(1, LCase(operazioni), "(fs_", CompareMethod.Text) > 0 Then
                    ' (fs_nn) left-justifies the fitted text within the same width instead.
                    stringa_senza_e = Trim(stringa_senza_e)
                    stringa_senza_e = stringa_senza_e & StrDup(n_car_finale - Len(stringa_senza_e), " ")
                End If
            End If
            If InStr(1, LCase(operazioni), "(np_1)", CompareMethod.Binary) > 0 Then
                ' (np_1) blanks a trailing decimal point; with (fd_) but no (cd_), the text is
                ' shifted right by one so it stays right-aligned.
                If Microsoft.VisualBasic.Right(Trim(stringa_senza_e), 1) = "." Then
                    x = ultimaricorrenza_(stringa_senza_e, ".")
                    Mid(stringa_senza_e, x, 1) = " "
                    If InStr(1, LCase(operazioni), "(fd_", CompareMethod.Text) > 0 And InStr(1, LCase(operazioni), "(cd_", CompareMethod.Text) = 0 Then
                        stringa_senza_e = " " & Microsoft.VisualBasic.Left(stringa_senza_e, Len(stringa_senza_e) - 1)
                    End If
                End If
            End If

            ' Without a fixed width the result is trimmed.
            If InStr(1, LCase(operazioni), "(fd_", CompareMethod.Text) = 0 And InStr(1, LCase(operazioni), "(fs_", CompareMethod.Text) = 0 Then
                stringa_senza_e = Trim(stringa_senza_e)
            End If
            Call stringadicoda(stringa_senza_e, operazioni)

            formatta2_ = stringa_senza_e

        End If

    End Function

    ''' <summary>
    ''' Returns the 1-based dot position, or -1 for exponent notation; since s1 is ByRef, a number
    ''' without a dot gets one appended and its length is returned.
    ''' </summary>
    Function posizionepunto_(ByRef s1 As String) As Integer
        If InStr(1, LCase(s1), "e", CompareMethod.Text) < 1 Then
            posizionepunto_ = InStr(1, s1, ".", CompareMethod.Binary)
            If posizionepunto_ < 1 Then
                s1 = s1 & "."
                posizionepunto_ = Len(s1)
            End If
        Else
            posizionepunto_ = -1
        End If
    End Function

    ''' <summary>
    ''' Appends the text between "(sc_" and the next ")" as a suffix, so the suffix cannot contain
    ''' ")"; an empty or unterminated tag adds nothing.
    ''' </summary>
    Sub stringadicoda(ByRef s1 As String, ByVal operazioni As String)
        Dim xp, xc As Integer

        xp = InStr(1, LCase(operazioni), "(sc_", CompareMethod.Text)
        If xp > 0 Then
            xc = InStr(xp + 1, operazioni, ")", CompareMethod.Text)
            If xc > xp + 4 Then s1 = s1 & Mid(operazioni, xp + 4, xc - xp - 4)
        End If
    End Sub
    ''' <summary>
    ''' Pads trimmed text to nrocar characters: dove 0 left-aligns, 1 centres, and any other value
    ''' right-aligns. Longer text is returned whole, not cut.
    ''' </summary>
    Function testoformattato_(ByVal testo As String, ByVal nrocar As Integer, ByVal dove As Integer, Optional ByVal conspazifinali As Integer = 1, Optional ByVal sostituscispazi As String = "") As String
        Dim txs, txe As Integer

        testo = Trim(testo)
        If testo.Length >= nrocar Then
            testoformattato_ = testo
        Else
            If dove = 0 Then
                testoformattato_ = testo & Space(nrocar - testo.Length)
            Else
                If dove = 1 Then
                    ' Centring puts the odd space on the right: "ab" in 7 gets 2 leading and 3
                    ' trailing spaces.
                    txs = Int((nrocar - testo.Length) / 2)
                    testo = Space(txs) & testo
                    txe = nrocar - testo.Length
                    testoformattato_ = testo & Space(txe)
                Else
                    testoformattato_ = Space(nrocar - testo.Length) & testo
                End If
            End If
        End If
        ' conspazifinali 0 strips the trailing padding, leaving only leading spaces from centring
        ' or right alignment.
        If conspazifinali = 0 Then
            testoformattato_ = RTrim(testoformattato_)
        End If
        If sostituscispazi <> "" Then
            Call sostituisci_stringa(testoformattato_, " ", sostituscispazi, 0, 0, 0, 0)
        End If
    End Function


End Module
End Namespace
