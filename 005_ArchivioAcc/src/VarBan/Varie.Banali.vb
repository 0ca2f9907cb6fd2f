Namespace VarBan
Module VarieBanali
    'procedure che svolgono compiti specifici ma senza commessa specifica.
    'non devono contenere occorrenze di tipo ProgettoPrincipale o ProgettoSecondario  

    Private Const TITOLOLOC As String = "GALNOREL - VB"
    ''' <summary>
    ''' Tolerance for the triangle and interval checks. interpola_valore_linearmente_ takes a
    ''' parameter with the same name, which takes precedence there.
    ''' </summary>
    Private Const NULLOLOC_generico As Double = 0.000001 ' ad uso di funzioni in questo file
    ''' <summary>
    ''' The form name is compared ignoring case. Returns 1 or 0.
    ''' </summary>
    Public Function formcaricato_(ByVal nomeform As String) As Integer
        Dim oform As Form
        formcaricato_ = 0
        For Each oform In Application.OpenForms
            If LCase(oform.Name) = LCase(nomeform) Then
                formcaricato_ = 1
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' Rule of Sarrus on a 3x3 array indexed 0 to 2. The identity matrix gives 1.
    ''' </summary>
    Public Function determin3_(ByVal mtr(,) As Double) As Double
        Dim dat1 As Double, dat2 As Double, dat3 As Double
        dat1 = mtr(0, 0) * mtr(1, 1) * mtr(2, 2)
        dat2 = mtr(0, 1) * mtr(1, 2) * mtr(2, 0)
        dat3 = mtr(0, 2) * mtr(1, 0) * mtr(2, 1)
        determin3_ = dat1 + dat2 + dat3 - mtr(0, 2) * mtr(1, 1) * mtr(2, 0) - mtr(0, 0) * mtr(1, 2) * mtr(2, 1) _
            - mtr(0, 1) * mtr(1, 0) * mtr(2, 2)
    End Function
    ''' <summary>
    ''' Wraps by one period only, so the result is valid only for -nrover &lt;= punver &lt;= 2 *
    ''' nrover - 1. With nrover 4: 4 gives 0, -1 gives 3, and 9 gives 5.
    ''' </summary>
    Public Function punverCiclico_(ByVal punver As Integer, ByVal nrover As Integer) As Integer
        'in pratica se il punver (puntatore a un vettore) supera la
        'dimensione disponibile si torna al primo elemento o viceversa
        If punver > nrover - 1 Then : punver = punver - nrover : Else
            If punver < 0 Then punver = punver + nrover
        End If
        punverCiclico_ = punver
    End Function
    ''' <summary>
    ''' Empty strings are skipped, not padded, so the record can hold fewer than five columns.
    ''' Longer strings are kept whole. Example: "ab" with nrocol 5 gives "ab   " when dove is 0, and
    ''' "   ab" otherwise.
    ''' </summary>
    Public Function recordperfile_(Optional ByVal s1 As String = "", Optional ByVal s2 As String = "", _
    Optional ByVal s3 As String = "", Optional ByVal s4 As String = "", _
    Optional ByVal s5 As String = "", Optional ByVal dove As Integer = 0, _
    Optional ByVal nrocol As Integer = 20) As String
        'resituisce la stringa (stringhe) di input in una stringa di nroco=20 carattari
        'ritorna la concatenazione delle stringhe
        'se dove = 0 si mette in testa
        'se dove = 1 si mette in coda
        Dim sar(4) As String
        Dim puntall As Integer, lu As Integer
        Dim sspazi As String
        sar(0) = s1 : sar(1) = s2 : sar(2) = s3 : sar(3) = s4 : sar(4) = s5
        recordperfile_ = ""
        puntall = 0
        Do
            If sar(puntall) <> "" Then
                lu = Len(sar(puntall))
                If lu >= nrocol Then
                    sspazi = ""
                Else
                    sspazi = Space(nrocol - lu)
                End If
                If dove = 0 Then
                    sar(puntall) = sar(puntall) & sspazi
                Else
                    sar(puntall) = sspazi & sar(puntall)
                End If
                recordperfile_ = recordperfile_ & sar(puntall)
            End If
            puntall = puntall + 1
        Loop Until puntall > 4
    End Function
    ''' <summary>
    ''' Uses the first "[" and the first "]". If "]" comes first, or either one is missing, the
    ''' result is empty.
    ''' </summary>
    Public Function commentoriga_(ByVal riga As String) As String
        'legge i commenti inseriti tra parentesi quadre

        Dim ip As Integer, i1 As Integer
        ip = InStr(riga, "[")
        i1 = InStr(riga, "]")
        If ip > 0 And i1 > ip Then
            commentoriga_ = Mid(riga, ip + 1, i1 - ip - 1)
        Else
            commentoriga_ = ""
        End If
    End Function
    Public Function numerodispari_(ByVal numero As Integer) As Integer
        'restituisce 1 se numero dispari, 0 se č pari
        numerodispari_ = 0
        ' -3 Mod 2 is -1, so negative odd numbers also give 1.
        If numero Mod 2 <> 0 Then numerodispari_ = 1
    End Function


    ''' <summary>
    ''' Sleeps, blocking the calling thread and its message loop. The delay is given in
    ''' milliseconds, hence the division by 1000.
    ''' </summary>
    Public Sub pausa_processo(ByVal millisecondi As Double)
        Dim pausa As Double
        pausa = millisecondi / 1000
        If pausa > 0 Then System.Threading.Thread.Sleep(TimeSpan.FromSeconds(pausa))
    End Sub

    Public Function bln_tuttovero_(ByVal b1 As Boolean, ByVal b2 As Boolean) As Boolean
        'restituisce vero se i booleani sono tutti veri
        bln_tuttovero_ = False
        If b1 And b2 Then bln_tuttovero_ = True
    End Function
    Public Function bln_tuttovero_(ByVal b1 As Boolean, ByVal b2 As Boolean, ByVal b3 As Boolean) As Boolean
        'restituisce vero se i booleani sono tutti veri
        bln_tuttovero_ = False
        If b1 And b2 And b3 Then bln_tuttovero_ = True
    End Function
    Public Function bln_tuttovero_(ByVal b1 As Boolean, ByVal b2 As Boolean, ByVal b3 As Boolean, ByVal b4 As Boolean) As Boolean
        'restituisce vero se i booleani sono tutti veri
        bln_tuttovero_ = False
        If b1 And b2 And b3 And b4 Then bln_tuttovero_ = True
    End Function
    Public Function bln_tuttovero_(ByVal b1 As Boolean, ByVal b2 As Boolean, ByVal b3 As Boolean, ByVal b4 As Boolean, ByVal b5 As Boolean) As Boolean
        'restituisce vero se i booleani sono tutti veri
        bln_tuttovero_ = False
        If b1 And b2 And b3 And b4 And b5 Then bln_tuttovero_ = True
    End Function
    Public Function bln_almenoUnoVero_(ByVal b1 As Boolean, ByVal b2 As Boolean) As Boolean
        'restituisce vero se almeno uno č vero
        bln_almenoUnoVero_ = False
        If b1 Or b2 Then bln_almenoUnoVero_ = True
    End Function
    ''' <summary>
    ''' Heron's formula. Sides 3, 4, 5 give a half-perimeter of 6 and an area of 6. Lengths that
    ''' cannot form a triangle make the product negative, and Math.Sqrt then returns NaN.
    ''' </summary>
    Public Function triangolo_area_da_lati_(ByVal aa As Double, ByVal bb As Double, ByVal cc As Double) As Double
        Dim per As Double, area As Double
        per = (aa + bb + cc) / 2
        area = Math.Sqrt(per * (per - aa) * (per - bb) * (per - cc))
        triangolo_area_da_lati_ = area
    End Function
    Public Function triangolo_raggio_cerchio_circoscritto_da_lati_(ByVal aa As Double, ByVal bb As Double, ByVal cc As Double) As Double
        ''calcola il raggio del cerchio circoscritto ad un triangolo i cui lati sono noti
        Dim car As Double, Area As Double
        car = 0
        Area = triangolo_area_da_lati_(aa, bb, cc)
        ' R = abc / (4A). For sides 3, 4, 5 it is 60 / 24 = 2.5. NaN fails the comparison, so
        ' impossible and degenerate triangles give 0.
        If Area > NULLOLOC_generico Then
            car = aa * bb * cc / 4 / Area
        End If
        triangolo_raggio_cerchio_circoscritto_da_lati_ = car

    End Function
    'ROUTINES INSERITE IL 18/12/2008
    'presumibilmente da utilizzare in nuovo progetto link3d.

    Public Function lunghezza_segmento_spazio_(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, _
                                        ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double) As Double
        'calcola la lunghezza del segmento nello spazio

        lunghezza_segmento_spazio_ = Math.Sqrt((x1 - x2) * (x1 - x2) + (y1 - y2) * (y1 - y2) + (z1 - z2) * (z1 - z2))
    End Function
    ''' <summary>
    ''' p0 and p1 need at least three elements: x, y and z.
    ''' </summary>
    Public Function lunghezza_segmento_spazio_(ByVal p0() As Double, ByVal p1() As Double) As Double
        Dim [long] As Double
        [long] = lunghezza_segmento_spazio_(p0(0), p0(1), p0(2), p1(0), p1(1), p1(2))
        lunghezza_segmento_spazio_ = [long]
    End Function
    Public Function lunghezza_segmento_piano_(ByVal x1 As Double, ByVal y1 As Double, _
                                        ByVal x2 As Double, ByVal y2 As Double) As Double
        'calcola la lunghezza del segmento nel piano

        lunghezza_segmento_piano_ = Math.Sqrt((x1 - x2) * (x1 - x2) + (y1 - y2) * (y1 - y2))
    End Function
    Public Function lunghezza_segmento_piano_(ByVal p0() As Double, ByVal p1() As Double) As Double
        Dim [long] As Double
        [long] = lunghezza_segmento_piano_(p0(0), p0(1), p1(0), p1(1))
        lunghezza_segmento_piano_ = [long]
    End Function
    ''' <summary>
    ''' conbackspace 1 ensures one trailing "\" and 0 removes one. Other values only trim. Empty
    ''' input stays empty.
    ''' </summary>
    Public Function direttoriopulito_(ByVal stringa As String, Optional ByVal conbackspace As Integer = 1) As String
        Dim ss As String
        ss = Trim(stringa)
        If Len(ss) > 0 Then
            If Right(ss, 1) <> "\" And conbackspace = 1 Then
                ss = ss & "\"
            Else
                If Right(ss, 1) = "\" And conbackspace = 0 Then ss = Left(ss, Len(ss) - 1)
            End If
        End If
        direttoriopulito_ = ss
    End Function

    Public Sub ordino_crescente(ByRef v1 As Double, ByRef v2 As Double)
        If v1 > v2 Then Call scambio(v1, v2)
    End Sub
    Public Sub scambio(ByRef v1 As Integer, ByRef v2 As Integer)
        Dim s1 As Integer
        s1 = v1
        v1 = v2
        v2 = s1
    End Sub
    Public Sub scambio(ByRef v1 As Long, ByRef v2 As Long)
        Dim s1 As Long
        s1 = v1
        v1 = v2
        v2 = s1
    End Sub
    Public Sub scambio(ByRef v1 As Double, ByRef v2 As Double)
        Dim s1 As Double
        s1 = v1
        v1 = v2
        v2 = s1
    End Sub
    Public Sub scambio(ByRef v1 As String, ByRef v2 As String)
        Dim s1 As String
        s1 = v1
        v1 = v2
        v2 = s1
    End Sub
    Public Sub SalvaDatoFile(ByVal pf1 As System.IO.StreamWriter, ByVal datoI As Integer, ByVal Descr As String, Optional ByVal incoda As String = "")
        SalvaDatoFile(pf1, CStr(datoI), Descr, incoda)
    End Sub
    Public Sub SalvaDatoFile(ByVal pf1 As System.IO.StreamWriter, ByVal datoD As Double, ByVal Descr As String, Optional ByVal incoda As String = "")
        ' CStr follows the current culture, so the decimal separator in the file depends on the
        ' machine settings.
        SalvaDatoFile(pf1, CStr(datoD), Descr, incoda)
    End Sub
    ''' <summary>
    ''' Pads the value to column 40 before the [Descr] tag, always leaving at least one space, so
    ''' recordfiledati can split value and tag. Example: "300" gets 37 spaces, and a 45-character
    ''' value gets one.
    ''' </summary>
    Public Sub SalvaDatoFile(ByVal pf1 As System.IO.StreamWriter, ByVal dato As String, ByVal Descr As String, Optional ByVal incoda As String = "")
        'trasferisce le info da mettere sul file  
        Dim ss As String, spiazza As Integer
        If Len(incoda) > 0 Then incoda = " " & incoda
        'arriva comunque se il dato č troppo lungo lo riporta con le parentesi
        spiazza = Math.Max(Len(dato) + 1, 40)
        ss = dato & Space(spiazza - Len(dato)) & "[" & Trim(Descr) & "]" & incoda
        pf1.WriteLine(ss)
    End Sub
    ''' <summary>
    ''' Stops at the first line whose tag matches and sets beccato to True. ritorno is 0 only when
    ''' the file cannot be read. A missing tag gives ritorno 1, beccato False and variabile empty.
    ''' </summary>
    Public Sub recordSeccoDaFile(ByVal nomfil As String, ByRef variabile As String, ByVal identificatore As String, _
    Optional ByRef beccato As Boolean = False, Optional ByRef ritorno As Integer = 1)
        'se l'identificatore č beccato la routine ritorna l'ultima riga 
        Dim riga As String
        riga = ""
        ritorno = 1
        variabile = ""
        beccato = False
        Try
            Using myreader As New System.IO.StreamReader(nomfil)
                Do While Not riga Is Nothing
                    riga = myreader.ReadLine
                    If recordfiledatAssegna_(riga, variabile, identificatore) = 1 Then
                        beccato = True
                        ' Exit Sub inside Using still disposes the reader.
                        Exit Sub
                    End If
                Loop
            End Using
        Catch ex As Exception
            MsgBox("Errore in lettura del file " & nomfil & vbCr & _
            "Messaggio: " & ex.Message, vbExclamation, TITOLOLOC)
            ritorno = 0
        End Try
    End Sub

    ''' <summary>
    ''' Single-value variant: any indices in the tag are ignored.
    ''' </summary>
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile As String, ByVal identificatore As String) As Integer
        'se l'identificatore č beccato ritorna 1 e assegna il dato in variabile
        Dim dato As String, indici(0) As Integer
        dato = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then
            variabile = dato
            recordfiledatAssegna_ = 1
        End If
    End Function
    ''' <summary>
    ''' The first index in the tag selects the element, so [XCO 4] writes variabile(4). An index
    ''' outside the array raises an exception that is not caught here.
    ''' </summary>
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile() As String, ByVal identificatore As String) As Integer
        'se l'identificatore č beccato ritorna 1 e assegna il dato in variabile
        Dim dato As String, indici(0) As Integer
        dato = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then
            variabile(indici(0)) = dato
            recordfiledatAssegna_ = 1
        End If
    End Function
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,) As String, ByVal identificatore As String) As Integer
        'se l'identificatore č beccato ritorna 1 e assegna il dato in variabile
        Dim dato As String, indici(1) As Integer
        dato = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then
            variabile(indici(0), indici(1)) = dato
            recordfiledatAssegna_ = 1
        End If
    End Function
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,,) As String, ByVal identificatore As String) As Integer
        'se l'identificatore č beccato ritorna 1 e assegna il dato in variabile
        Dim dato As String, indici(2) As Integer
        dato = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then
            variabile(indici(0), indici(1), indici(2)) = dato
            recordfiledatAssegna_ = 1
        End If
    End Function
    'interi
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile As Integer, ByVal identificatore As String) As Integer
        'se l'identificatore č beccato ritorna 1 e assegna il dato in variabile
        Dim dato As String, indici(0) As Integer
        dato = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then
            ' The string-to-Integer conversion is implicit. A non-numeric dato raises
            ' InvalidCastException, which is not caught here.
            variabile = dato
            recordfiledatAssegna_ = 1
        End If
    End Function
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile() As Integer, ByVal identificatore As String) As Integer
        'se l'identificatore č beccato ritorna 1 e assegna il dato in variabile
        Dim dato As String, indici(0) As Integer
        dato = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then
            variabile(indici(0)) = dato
            recordfiledatAssegna_ = 1
        End If
    End Function
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,) As Integer, ByVal identificatore As String) As Integer
        'se l'identificatore č beccato ritorna 1 e assegna il dato in variabile
        Dim dato As String, indici(1) As Integer
        dato = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then
            variabile(indici(0), indici(1)) = dato
            recordfiledatAssegna_ = 1
        End If
    End Function
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,,) As Integer, ByVal identificatore As String) As Integer
        'se l'identificatore č beccato ritorna 1 e assegna il dato in variabile
        Dim dato As String, indici(2) As Integer
        dato = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then
            variabile(indici(0), indici(1), indici(2)) = dato
            recordfiledatAssegna_ = 1
        End If
    End Function
    'double
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile As Double, ByVal identificatore As String) As Integer
        'se l'identificatore č beccato ritorna 1 e assegna il dato in variabile
        Dim dato As String, indici(0) As Integer
        dato = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then
            ' The implicit conversion uses the current culture's decimal separator, as CStr does
            ' when SalvaDatoFile writes a Double.
            variabile = dato
            recordfiledatAssegna_ = 1
        End If
    End Function
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile() As Double, ByVal identificatore As String) As Integer
        'se l'identificatore č beccato ritorna 1 e assegna il dato in variabile
        Dim dato As String, indici(0) As Integer
        dato = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then
            variabile(indici(0)) = dato
            recordfiledatAssegna_ = 1
        End If
    End Function
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,) As Double, ByVal identificatore As String) As Integer
        'se l'identificatore č beccato ritorna 1 e assegna il dato in variabile
        Dim dato As String, indici(1) As Integer
        dato = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then
            variabile(indici(0), indici(1)) = dato
            recordfiledatAssegna_ = 1
        End If
    End Function
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,,) As Double, ByVal identificatore As String) As Integer
        'se l'identificatore č beccato ritorna 1 e assegna il dato in variabile
        Dim dato As String, indici(2) As Integer
        dato = ""
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then
            variabile(indici(0), indici(1), indici(2)) = dato
            recordfiledatAssegna_ = 1
        End If
    End Function

    ''' <summary>
    ''' Reads a line written as value, padding, then [IDENT i j ...]. Returns 1 when IDENT matches,
    ''' ignoring case. dato gets the text before "[" in its original case, and the numbers after
    ''' IDENT go into indici from index 0. Example: "6000      [XCO 2 3]" with ident "xco" gives
    ''' dato "6000", indici(0) = 2 and indici(1) = 3.
    ''' </summary>
    Public Function recordfiledati(ByVal riga As String, ByVal ident As String, ByRef dato As String, ByVal indici() As Integer) As Integer
        'torna 1 se l'indificatore ident viene beccato, trasferisce il dato in dato 
        'e gli indici viene aggioprnato dal primo al massimo dimensionato dentro la stringa
        '*** esempio di riga :
        'xxx             300          xxxxx           6000            [XCO 0]
        'dato va dimensionata una volta per tutte con i (DIM XXXX(10), ad esempio 10 per sicuresza)
        Dim ilk As Integer, con As Integer, ist As Integer
        Dim str1 As String, str2 As String
        recordfiledati = 0
        ident = "[" & LCase(ident)
        str2 = Trim(LCase(riga))
        ist = InStr(1, str2, ident)
        str1 = Mid(str2, (ist + Len(ident)), 1)
        ' The character after the name must be a space or "]", so "[xco" does not match "[xcor
        ' ...]".
        If ist < 1 Or (str1 <> " " And str1 <> "]") Then
            Exit Function
        End If
        ' Positions found in the lowercased copy also fit riga, because lowercasing keeps the
        ' length and both copies are trimmed the same way.
        dato = Trim(Left(Trim(riga), (ist - 1)))
        str1 = Right(str2, Len(str2) - ist - Len(ident) + 1)
        ilk = InStr(1, str1, "]")
        ' Without a closing "]" the function returns 0, although dato has already been set.
        If ilk < 1 Then Exit Function
        recordfiledati = 1
        str1 = Trim(Left(str1, ilk - 1))
        ' Reads at most 11 numbers, and none past the last slot of indici. Val turns a
        ' non-numeric token into 0.
        For con = 0 To Math.Min(10, UBound(indici))
            If Len(str1) > 0 Then
                ' Valore_ removes the token from str1 through its ByRef argument.
                indici(con) = Val(Valore_(str1))
                str1 = Trim(str1)
            Else
                Exit For
            End If
        Next
    End Function
    Public Function massimo_(ByVal val1 As Double, ByVal val2 As Double, ByVal val3 As Double) As Double
        massimo_ = Math.Max(val1, val2)
        massimo_ = Math.Max(massimo_, val3)
    End Function
    Public Function minimo_(ByVal val1 As Double, ByVal val2 As Double, ByVal val3 As Double) As Double
        minimo_ = Math.Min(val1, val2)
        minimo_ = Math.Min(minimo_, val3)
    End Function
    Public Function massimo_(ByVal val1 As Double, ByVal val2 As Double, ByVal val3 As Double, ByVal val4 As Double) As Double
        massimo_ = Math.Max(val1, val2)
        massimo_ = Math.Max(massimo_, val3)
        massimo_ = Math.Max(massimo_, val4)
    End Function
    Public Function massimo_(ByVal val1 As Double, ByVal val2 As Double, ByVal val3 As Double, ByVal val4 As Double, ByVal val5 As Double) As Double
        massimo_ = Math.Max(val1, val2)
        massimo_ = Math.Max(massimo_, val3)
        massimo_ = Math.Max(massimo_, val4)
        massimo_ = Math.Max(massimo_, val5)
    End Function
    Public Function minimo_(ByVal val1 As Double, ByVal val2 As Double, ByVal val3 As Double, ByVal val4 As Double) As Double
        minimo_ = Math.Min(val1, val2)
        minimo_ = Math.Min(minimo_, val3)
        minimo_ = Math.Min(minimo_, val4)
    End Function
    ''' <summary>
    ''' The bounds may come in either order and are widened by NULLOLOC_generico. v1 5, v2 2 and vp
    ''' 5.0000005 give 1.
    ''' </summary>
    Public Function valoreInternoIntervallo_(ByVal v1 As Double, ByVal v2 As Double, ByVal vp As Double) As Integer
        If vp < v2 + NULLOLOC_generico And vp > v1 - NULLOLOC_generico Or vp < v1 + NULLOLOC_generico And vp > v2 - NULLOLOC_generico Then _
            valoreInternoIntervallo_ = 1 Else valoreInternoIntervallo_ = 0
    End Function
    Public Function valoreInternoIntervallo_(ByVal v1 As Integer, ByVal v2 As Integer, ByVal vp As Integer) As Integer
        If vp <= v2 And vp >= v1 Or vp <= v1 And vp >= v2 Then _
            valoreInternoIntervallo_ = 1 Else valoreInternoIntervallo_ = 0
    End Function
    ''' <summary>
    ''' Rounds a positive value to a multiple of trecifre, measured in units of its third
    ''' significant digit. Example: 0.0347 with trecifre 25 has mantissa 3.47, which gives 347. Then
    ''' 347 / 25 = 13.88 rounds to 14, and 14 * 25 / 100 = 3.5, so the result is 0.035. When ritorno
    ''' is 0 the input is returned unchanged.
    ''' </summary>
    Public Function arrotondaintervallo_(ByVal intervallo As Double, ByVal trecifre As Integer, ByRef ritorno As Integer, Optional ByVal solopiugrande As Integer = 0) As Double
        'arrotonda la stringa double valore ad un numero di caratteri trecifre tipo 2.5 34 d0.875 m1800.56 etc
        'ritorno = 0 errore nella conversione
        ritorno = 1
        arrotondaintervallo_ = intervallo
        If trecifre < 1 Or trecifre > 1000 Or intervallo <= 0 Then ritorno = 0 : Exit Function
        Dim ssd As String, estr1 As Integer, valore As Double
        Dim moltiplica As Integer
        ssd = Format(intervallo, "Scientific")
        estr1 = InStr(LCase(ssd), "e")
        ' The "Scientific" format writes one digit, the separator and two decimals before the
        ' exponent, so "e" must be at position 5. Any other layout is rejected.
        If estr1 <> 5 Then ritorno = 0 : Exit Function
        'ad considerare 100 cifre la prima (vedi "Scientific"
        valore = CDbl(Left(ssd, estr1 - 1)) * 100
        ' Math.Round rounds halves to even, so 12.5 gives 12. With solopiugrande, the added
        ' 0.499999 rounds up, so 13.04 gives 14.
        If solopiugrande = 0 Then : moltiplica = Math.Round(valore / trecifre, 0)
        Else : moltiplica = Math.Round(valore / trecifre + 0.499999, 0)
        End If
        ' A zero multiple is raised to one step, so the result is never 0.
        If moltiplica = 0 Then moltiplica = 1
        valore = moltiplica * trecifre / 100
        ' The result is rebuilt as the new mantissa plus the original exponent text, then parsed
        ' with CDbl.
        ssd = valore & Right(ssd, Len(ssd) - (estr1 - 1))
        arrotondaintervallo_ = CDbl(ssd)
    End Function
    ''' <summary>
    ''' Each search restarts one past the previous hit, so overlapping matches count: "aa" in "aaa"
    ''' gives 2. Returns 0 when absent.
    ''' </summary>
    Public Function ultimaricorrenza_(ByVal testo As String, ByVal str1 As String) As Integer
        ultimaricorrenza_ = 0
        Dim ip As Integer
        'restituisce l'ultima ricorrenza 
        ip = InStr(testo, str1)
        If ip = 0 Then Exit Function
        ultimaricorrenza_ = ip
        Do While ultimaricorrenza_ > 0 And ultimaricorrenza_ < Len(testo)
            ultimaricorrenza_ = InStr(ultimaricorrenza_ + 1, testo, str1)
            If ultimaricorrenza_ <> 0 Then ip = ultimaricorrenza_
        Loop
        ultimaricorrenza_ = ip
    End Function
    ''' <summary>
    ''' Returns 1 when str1 sorts before or equal to str2 by character code, and 0 otherwise. An
    ''' empty str1 gives 1 and an empty str2 gives 0. A prefix sorts first, so "ab" comes before
    ''' "abc". The comparison is case-sensitive, so "Z" comes before "a".
    ''' </summary>
    Public Function stringaordinealfabetico_(ByVal str1 As String, ByVal str2 As String) As Integer
        'messa apposta per piccole stringhe, anzi la routine va utilizzata solo
        'con piccole stringhe ~10 caratteri
        Dim i As Integer
        Dim ls1 As Integer, ls2 As Integer, lmax As Integer
        ls1 = Len(str1) : ls2 = Len(str2)
        lmax = Math.Max(ls1, ls2)
        If ls1 = 0 Then stringaordinealfabetico_ = 1 : Exit Function
        If ls2 = 0 Then stringaordinealfabetico_ = 0 : Exit Function
        For i = 1 To lmax
            If i > ls1 Then stringaordinealfabetico_ = 1 : Exit Function
            If i > ls2 Then stringaordinealfabetico_ = 0 : Exit Function
            If Asc(Mid(str1, i, 1)) < Asc(Mid(str2, i, 1)) Then stringaordinealfabetico_ = 1 : Exit Function
            If Asc(Mid(str1, i, 1)) > Asc(Mid(str2, i, 1)) Then stringaordinealfabetico_ = 0 : Exit Function
        Next
        stringaordinealfabetico_ = 1
    End Function
    ''' <summary>
    ''' Example: info "a" with testo "b" gives "|a|b|" when dove is 1, and "|b|a|" for any other
    ''' dove.
    ''' </summary>
    Public Function aggiungi_info(ByRef info As String, ByVal testo As String, Optional ByVal dove As Integer = 1, Optional ByVal apici As Integer = 0, Optional ByVal pipeestremi As Integer = 1) As String
        'pone testo in coda o in testa ad info
        'solo cose belle ottenute con pipe als estremi e singole in mezzo
        info = Trim(info)
        'eliminare eventuali pipe e spazi estremi
        If Left(testo, 1) = "|" Then testo = Right(testo, Len(testo) - 1)
        ' Only one pipe is removed from each end of testo, and only one quote from each end of
        ' info.
        If Right(testo, 1) = "|" Then testo = Left(testo, Len(testo) - 1)
        If Left(info, 1) = """" Then info = Right(info, Len(info) - 1)
        If Right(info, 1) = """" Then info = Left(info, Len(info) - 1)

        If Len(testo) > 0 Then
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
        If apici = 1 And Len(info) > 0 Then info = """" & info & """"
        aggiungi_info = info
    End Function
    Public Function controlloDimMax_(ByVal indice As Integer, ByVal maxdim As Integer, _
    Optional ByVal riferimento As String = "non definito", _
    Optional ByVal visualizzamessaggio As Integer = 1) As Integer
        If indice > maxdim Then
            If visualizzamessaggio = 1 Then
                MsgBox("Riferimento      : " & riferimento & vbCr & _
                "Valore raggiunto : " & indice & vbCr & _
                "Valore massimo   : " & maxdim, vbExclamation, _
                "Superato dimensionamento massimo.")
            End If
            controlloDimMax_ = 0
        Else : controlloDimMax_ = 1
        End If
    End Function
    ''' <summary>
    ''' Returns 1 while the new index is within maxdim. On overflow it undoes the increment, or
    ''' clamps to maxdim when ripristinamax is 1, and returns 0.
    ''' </summary>
    Public Function incrIndice_(ByRef indice As Integer, ByVal maxdim As Integer, _
    Optional ByVal riferimento As String = "non definito", _
    Optional ByVal visualizzamessaggio As Integer = 1, _
    Optional ByVal ripristinamax As Integer = 0) As Integer
        indice = indice + 1

        If indice > maxdim Then
            If visualizzamessaggio = 1 Then
                MsgBox("Riferimento      : " & riferimento & vbCr & _
                "Valore raggiunto : " & indice & vbCr & _
                "Valore massimo   : " & maxdim, vbExclamation, _
                "Superato dimensionamento massimo.")
            End If
            If ripristinamax = 1 Then
                indice = maxdim
            Else
                indice = indice - 1
            End If
            incrIndice_ = 0
        Else : incrIndice_ = 1
        End If
    End Function
    ''' <summary>
    ''' Strips everything through each "\" (or "/") in turn: "C:\a\b.txt" gives "b.txt".
    ''' </summary>
    Public Function nomefilesenzapath_(ByVal nomtot As String) As String
        'separa il path dal nome del file
        Dim isl As Integer
        isl = 1
        Do While isl <> 0
            isl = InStr(1, Replace(nomtot, "/", "\"), "\")
            nomtot = Right(nomtot, Len(nomtot) - isl)
        Loop
        nomefilesenzapath_ = nomtot
    End Function
    ''' <summary>
    ''' Keeps the first occurrence of each value and shifts the rest left, preserving order. Only
    ''' the first nroele elements are examined. The array is changed in place, because arrays are
    ''' reference types even when passed ByVal.
    ''' </summary>
    Public Sub eliminaDoppiVettore(ByRef nroele As Integer, ByVal vettore() As Integer)
        'elimina gli elementi doppi di un vettore riducendone anche il numero
        Dim i As Integer, i1 As Integer, i2 As Integer
        i = 0
        Do While i < nroele - 1
            For i1 = i + 1 To nroele - 1
                If vettore(i1) = vettore(i) Then
                    For i2 = i1 To nroele - 2
                        vettore(i2) = vettore(i2 + 1)
                    Next
                    nroele = nroele - 1
                    ' Rescans from the same i without advancing, since the shifted-in element has
                    ' not been compared yet.
                    GoTo 10
                End If
            Next
            i = i + 1
10:
        Loop
    End Sub
    Public Sub eliminaDoppiVettore(ByRef nroele As Integer, ByVal vettore() As Double, Optional ByVal toll As Double = 0.000001)
        'elimina gli elementi doppi di un vettore riducendone anche il numero
        Dim i As Integer, i1 As Integer, i2 As Integer
        i = 0
        Do While i < nroele - 1
            For i1 = i + 1 To nroele - 1
                ' Each value is compared with the kept element, not chained. With toll 1, the
                ' values 0, 0.6, 1.2 keep 0 and 1.2.
                If Math.Abs(vettore(i1) - vettore(i)) < toll Then
                    For i2 = i1 To nroele - 2
                        vettore(i2) = vettore(i2 + 1)
                    Next
                    nroele = nroele - 1
                    GoTo 10
                End If
            Next
            i = i + 1
10:
        Loop
    End Sub
    ''' <summary>
    ''' Exchange sort of the first nroele elements, in place.
    ''' </summary>
    Public Sub ordinavettore(ByVal nroele As Integer, ByVal vettore() As Double)
        Dim i As Integer, i1 As Integer
        For i = 0 To nroele - 2
            For i1 = i + 1 To nroele - 1
                If vettore(i) > vettore(i1) Then Call scambio(vettore(i), vettore(i1))
            Next
        Next
    End Sub
    Public Sub ordinavettore(ByVal nroele As Integer, ByVal vettore() As Integer)
        Dim i As Integer, i1 As Integer
        For i = 0 To nroele - 2
            For i1 = i + 1 To nroele - 1
                If vettore(i) > vettore(i1) Then Call scambio(vettore(i), vettore(i1))
            Next
        Next
    End Sub
    Public Sub ordinavettore(ByVal nroele As Integer, ByVal vettore() As String)
        Dim i As Integer, i1 As Integer
        For i = 0 To nroele - 2
            For i1 = i + 1 To nroele - 1
                If vettore(i) > vettore(i1) Then Call scambio(vettore(i), vettore(i1))
            Next
        Next
    End Sub
    ''' <summary>
    ''' Removes every element equal to cattivo from index inizio on, compacting in place. i1 is not
    ''' advanced after a removal, so the shifted-in element is also tested.
    ''' </summary>
    Public Sub ripuliscoVettore(ByRef nroval As Integer, ByVal valore() As Integer, _
    Optional ByVal cattivo As Integer = 0, Optional ByVal inizio As Integer = 0)
        'ripulisce un vetore di integer dai valori cattivi
        Dim i1 As Integer, i3 As Integer
        i1 = inizio
        Do While i1 < nroval
            If valore(i1) = cattivo Then
                nroval = nroval - 1
                For i3 = i1 To nroval - 1 : valore(i3) = valore(i3 + 1) : Next
            Else : i1 = i1 + 1
            End If
        Loop
    End Sub
    ''' <summary>
    ''' With ultimo -1, copies up to the smaller upper bound. An explicit range must fit both
    ''' arrays.
    ''' </summary>
    Public Sub copiavettore(ByVal vetori() As Double, ByVal vetdes() As Double, Optional ByVal primo As Integer = 0, Optional ByVal ultimo As Integer = -1)
        'copia il vettore
        Dim i As Integer
        If ultimo = -1 Then ultimo = Math.Min(UBound(vetori), UBound(vetdes))
        For i = primo To ultimo
            vetdes(i) = vetori(i)
        Next
    End Sub
    Public Sub copiavettore(ByVal vetori() As Integer, ByVal vetdes() As Integer, Optional ByVal primo As Integer = 0, Optional ByVal ultimo As Integer = -1)
        'copia il vettore
        Dim i As Integer
        If ultimo = -1 Then ultimo = Math.Min(UBound(vetori), UBound(vetdes))
        For i = primo To ultimo
            vetdes(i) = vetori(i)
        Next
    End Sub
    Public Sub copiavettore(ByVal vetori() As String, ByVal vetdes() As String, Optional ByVal primo As Integer = 0, Optional ByVal ultimo As Integer = -1)
        'copia il vettore
        Dim i As Integer
        If ultimo = -1 Then ultimo = Math.Min(UBound(vetori), UBound(vetdes))
        For i = primo To ultimo
            vetdes(i) = vetori(i)
        Next
    End Sub

    ''' <summary>
    ''' Pops the first token: it is returned and the rest is left in str1 through ByRef. Tabs count
    ''' as spaces. Example: "12  34 56" returns "12" and leaves "34 56". The slicing assumes carsep
    ''' is one character.
    ''' </summary>
    Public Function Valore_(ByRef str1 As String, Optional ByVal carsep As String = " ") As String
        Dim ipunt As Integer, estr1 As String
        sostituisci_stringa(str1, Chr(9), " ")
        str1 = Trim(str1)
        'restituisce in Valore_ l'elemento di stlista estra[endolo da str1
        ipunt = InStr(str1, carsep)
        If ipunt > 0 Then
            estr1 = Trim(Left(str1, ipunt - 1))
            str1 = Trim(Right(str1, str1.Length - ipunt))
        Else
            estr1 = Trim(str1)
            str1 = ""
        End If
        Valore_ = estr1
    End Function
    ''' <summary>
    ''' Returns field pundat (counted from 0) of a carsep-separated text, and the field count in
    ''' nrodat. Separators inside double quotes do not split fields. Example: a,"b,c",d with pundat
    ''' 1 gives b,c and nrodat 3.
    ''' </summary>
    Public Function ValoreDaTestoDati_(ByVal testo As String, Optional ByVal pundat As Integer = 0, Optional ByRef nrodat As Integer = 0, Optional ByVal carsep As String = ",", Optional ByVal trovato As Integer = 0) As String
        'restituisce i dati di testo dove tra [" "] possono esserci anche le carsep in testa lunghezza >0
        'trovato non č messo come variabile opzionale per esigenze di compatibilita
        'con programmi precedenti cvhe richiamavani ValoreDaTestoDati_ senza poterlo definire
        'pundat puntatore ala dato cercato partendo da 0
        'nrodat lasconda la rtoialitas dei dati trovati da 1 a n > 0 se >trovato
        'separati da carsep
        Dim i As Integer, ist As Integer, pi As Integer, pist As Integer, esidat As String
        pi = 0 : ist = 0 : pist = 0 : esidat = ""
        testo = Trim(testo)
        esidat = "" : trovato = 0
        For i = 1 To testo.Length
            If Mid(testo, i, 1) = """" Then
                If ist = 0 Then : ist = i
                Else : ist = 0
                End If
            ElseIf ist = 0 Then
                If Mid(testo, i, 1) = carsep Then
                    pi = pi + 1
                    If pundat = (pi - 1) Then esidat = Mid(testo, pist + 1, i - pist - 1) : trovato = 1
                    pist = i
                End If
            End If
        Next
        nrodat = pi + 1
        If pundat = (nrodat - 1) Then trovato = 1 : esidat = Mid(testo, pist + 1, (testo.Length - pist))
        esidat = Trim(esidat)
        ' Enclosing quotes are stripped after trimming.
        If esidat.Length > 1 Then If Left(esidat, 1) = """" And Right(esidat, 1) = """" Then _
        esidat = Mid(esidat, 2, esidat.Length - 2)
        ' Empty or blank text reports zero fields rather than one empty field.
        If nrodat = 1 And esidat = "" Then nrodat = 0
        ValoreDaTestoDati_ = esidat

    End Function
    ''' <summary>
    ''' Example: "file.dat" gives "file". "dati.backup" stays unchanged with lunmaxest 3 and gives
    ''' "dati" with 0.
    ''' </summary>
    Public Function nomebase_(ByVal stringa As String, Optional ByVal lunmaxest As Integer = 0) As String
        'restituisce il nome base di un file con il path togliendo le estenzioni
        'oppure tutta l'estensione se č piů corta di lunmaxest 3 o 4. 
        'LunMaxEst = 0 significa qualunque lunghezza
        'Se sono presenti piů punti considera solo l'ultimo 
        '     i caratteri a sx di essi e poi  anche l'occorrenza del punto esclusa
        Dim i As Integer, ip As Integer
        ip = -1
        For i = 1 To Len(stringa)
            If Mid(stringa, i, 1) = "." Then ip = i
        Next
        If ip = -1 Or (lunmaxest <> 0 And Len(stringa) - ip > lunmaxest) Then
            nomebase_ = stringa
        Else
            nomebase_ = Left(stringa, ip - 1)
        End If
    End Function
    ''' <summary>
    ''' Looks up oggetto in a settings file whose lines look like |oggetto=value|, and writes
    ''' predefinito depending on azione. Returns 1 when the setting is found or written. Returns 0
    ''' when the file cannot be read with azione 0, or when a write fails. Returns 2 when the file
    ''' was read but oggetto is absent, with azione 0 only. Returns 3 when azione is not 0, 1 or 2.
    ''' </summary>
    Public Function impostazionesufile_(ByVal nomefile As String, ByVal oggetto As String, ByRef impostazione As String, ByVal predefinito As String, ByVal azione As Integer, Optional ByVal segnouguale As String = "=") As Integer
        'setta o legge l'impostazione contenuta in predefinito, se presente su nomefile 
        'l'oggetto e quello che si vuole leggere o impostare. 
        'predefinito va emesso nella forma seguente ""|oggetto=impostazione|""
        'impostazione č restituita nella prima mitā della definizione (senza spazi estremi)

        'azione = 0 --> solo verifica 
        'azione = 1 --> setta
        'azione = 2 --> forza l'impostazione
        Dim ir As Integer, rit As Integer
        Dim riga As String, nomuscita As String
        ' ir stays 0 if the file cannot be opened. It is -1 once the file was opened but the
        ' setting not found, and 1 when found.
        impostazionesufile_ = 1 : ir = 0
        On Error GoTo FineLettura
        Using myreader As New System.IO.StreamReader(nomefile)
            ' rit counts the lines up to and including the match. azione 2 replaces that line
            ' number.
            ir = -1 : rit = 0
            'lettura e controllo 
            Do
                riga = myreader.ReadLine()
                rit = rit + 1
                If estraistringadatesto_(riga, oggetto, impostazione, segnouguale) = 1 Then
                    ir = 1
                    Exit Do
                End If
            Loop Until myreader.EndOfStream = True
            myreader.Close()
        End Using
FineLettura:
        On Error GoTo 0

        If azione = 0 Then
            'solo verifica
            If ir = -1 Then impostazionesufile_ = 2
            If ir = 0 Then impostazionesufile_ = 0
        ElseIf azione = 1 Then
            If ir = 1 Then GoTo Fine
            ' Missing or unreadable file: a file holding only predefinito is written.
            If ir = 0 Then
                'file nuovo o impostazione non esistente
                On Error GoTo Errgestione1
                Using file3 As New System.IO.StreamWriter(nomefile)
                    file3.WriteLine(predefinito)
                    file3.Close()
                End Using
                On Error GoTo 0
                ' impostazione is read back from predefinito so it matches what was written.
                estraistringadatesto_(predefinito, oggetto, impostazione, segnouguale)
                GoTo Fine
            End If
            On Error GoTo Errgestione2
            Using file1a As New System.IO.StreamReader(nomefile)
                ' The temporary name is the path with its last extension replaced by .tmp, in the
                ' same folder. The original is deleted and the temporary file moved into its place
                ' only after both streams are closed.
                nomuscita = nomebase_(nomefile, 0) & ".tmp"
                Using file2a As New System.IO.StreamWriter(nomuscita)
                    Do
                        riga = file1a.ReadLine()
                        file2a.WriteLine(riga)
                    Loop Until file1a.EndOfStream = True
                    file2a.WriteLine(predefinito)
                    file1a.Close()
                    file2a.Close()
                End Using
            End Using
            On Error GoTo 0
            estraistringadatesto_(predefinito, oggetto, impostazione, segnouguale)
            System.IO.File.Delete(nomefile)
            System.IO.File.Move(nomuscita, nomefile)
            GoTo Fine
        ElseIf azione = 2 Then
            If ir = 1 Then
                'c'č gią : la sostiutisce 
                On Error GoTo Errgestione2
                Using file1b As New System.IO.StreamReader(nomefile)
                    nomuscita = nomebase_(nomefile, 0) & ".tmp"
                    Using file2b As New System.IO.StreamWriter(nomuscita)
                        Dim r2 As Integer
                        r2 = 0
                        Do
                            r2 = r2 + 1
                            riga = file1b.ReadLine()
                            ' Only the matched line is replaced. Every other line is copied
                            ' unchanged.
                            If r2 = rit Then
                                file2b.WriteLine(predefinito)
                            Else
                                file2b.WriteLine(riga)
                            End If
                        Loop Until file1b.EndOfStream = True
                        file1b.Close()
                        file2b.Close()
                    End Using
                End Using
                On Error GoTo 0
                estraistringadatesto_(predefinito, oggetto, impostazione, segnouguale)
                System.IO.File.Delete(nomefile)
                System.IO.File.Move(nomuscita, nomefile)
                GoTo Fine
            ElseIf ir = 0 Then
                'file nuovo o impostazione non esistente
                On Error GoTo Errgestione1
                Using file3 As New System.IO.StreamWriter(nomefile)
                    file3.WriteLine(predefinito)
                    file3.Close()
                End Using
                On Error GoTo 0
                estraistringadatesto_(predefinito, oggetto, impostazione, segnouguale)
                GoTo Fine
            Else
                'aggiunta di una riga 
                On Error GoTo Errgestione2
                Using file1c As New System.IO.StreamReader(nomefile)
                    nomuscita = nomebase_(nomefile, 0) & ".tmp"
                    Using file2c As New System.IO.StreamWriter(nomuscita)
                        Do
                            riga = file1c.ReadLine()
                            file2c.WriteLine(riga)
                        Loop Until file1c.EndOfStream = True
                        file2c.WriteLine(predefinito)
                        file1c.Close()
                        file2c.Close()
                    End Using
                End Using
                On Error GoTo 0
                estraistringadatesto_(predefinito, oggetto, impostazione, segnouguale)
                System.IO.File.Delete(nomefile)
                System.IO.File.Move(nomuscita, nomefile)
                GoTo Fine
            End If
        Else
            MsgBox("Errore interno su impostazionesufile_")
            impostazionesufile_ = 3 : Exit Function
        End If

Fine:
        ' All successful paths end here, so the returned setting never has leading or trailing
        ' spaces.
        impostazione = Trim(impostazione)
        Exit Function
Errgestione1:
        On Error GoTo 0
        impostazionesufile_ = 0
        MsgBox("Errore nella gestione del file " & nomefile, vbExclamation, TITOLOLOC)
        Exit Function
Errgestione2:
        On Error GoTo 0
        impostazionesufile_ = 0
        MsgBox("Errore nella gestione del file " & nomuscita, vbExclamation, TITOLOLOC)
        Exit Function

    End Function
    ''' <summary>
    ''' The default -1 keeps the case. ricursivo 1 removes every space, including runs.
    ''' </summary>
    Public Function stringaSenzaSpazi_(ByVal str1 As String, Optional ByVal minus0_maius1 As Integer = -1) As String
        'elimina gli spazi e rende eventualmente la stringa minuscola o maiuscola
        sostituisci_stringa(str1, " ", "", , , 0, 1)
        If minus0_maius1 = 1 Then
            str1 = str1.ToUpper
        ElseIf minus0_maius1 = 0 Then
            str1 = str1.ToLower

        End If
        stringaSenzaSpazi_ = str1
    End Function
    ''' <summary>
    ''' Replaces at most 256 occurrences. The cap also ends the loop when ricursivo is 1 and str3
    ''' contains str2. Example, replacing "00" with "0" in "00000": ricursivo 0 gives "000" and
    ''' ricursivo 1 gives "0". Any other ricursivo value replaces only the first occurrence. pun1
    ''' and pun2 end at the start and end of the last inserted text.
    ''' </summary>
    Public Sub sostituisci_stringa(ByRef str1 As String, ByVal str2 As String, ByVal str3 As String, Optional ByRef pun1 As Integer = 0, Optional ByRef pun2 As Integer = 0, Optional ByVal minuscolo As Integer = 0, Optional ByVal ricursivo As Integer = 0)
        'minuscolo =1 ignora la maiuscola e minuscola 
        'sostituisce tutte le occorrenze di stringa2 in stringa1 con stringa 3
        'pun1  e pun2 puntano nella stringa finale alle posiziuni iniziale e finale 
        'iniziale e finale dove si č verificata la sostituzione 
        'se ricursivo = 1 allora dopo ogni sostituzione continua ad analizzare ad sinistra della posizione pun
        'se ricursivo=0 allora continua solo a destra della posizione pun. 
        'la ricursivitā č utile quando la stringa2 č in parte contenuta in stringa3, ad esempio 
        'la sostituzione di 00 a 0 di 00000 dā 00000 anzichč 0 che forse č quello che si voleva.
        Dim ip As Integer, ii As Integer, pp As Integer
        If minuscolo = 0 Then
            ip = InStr(1, str1, str2)
        Else : ip = InStr(1, LCase(str1), LCase(str2))
        End If
        pun1 = 0 : pun2 = 0
        ii = 0
        Do While ip > 0 And ii < 256
            ii = ii + 1
            pun2 = ip + Len(str3) - 1
            str1 = Left(str1, ip - 1) & str3 & Right(str1, Len(str1) - ip - Len(str2) + 1)
            pun1 = ip
            If ricursivo = 1 Then
                pp = 1
            ElseIf ricursivo = 0 Then
                ' Resuming after the inserted text keeps str3 from being matched again.
                pp = pun2 + 1
            Else
                Exit Sub
            End If

            If minuscolo = 0 Then
                ip = InStr(pp, str1, str2)
            Else : ip = InStr(pp, LCase(str1), LCase(str2))
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Codes outside 0 to 9 fall back to the same value as code 1.
    ''' </summary>
    Public Function col_esadecimale_(ByVal puncol As Integer) As String
        'contiene il codice esadecimale del byurp di colori
        If puncol = 1 Then col_esadecimale_ = "&HFFFFFF" : Exit Function
        If puncol = 3 Then col_esadecimale_ = "&HFF" : Exit Function
        If puncol = 0 Then col_esadecimale_ = "&H0" : Exit Function
        If puncol = 2 Then col_esadecimale_ = "&HFF0000" : Exit Function
        If puncol = 4 Then col_esadecimale_ = "&HFF00&" : Exit Function
        If puncol = 5 Then col_esadecimale_ = "&HFFFF&" : Exit Function
        If puncol = 6 Then col_esadecimale_ = "&H8000&" : Exit Function
        If puncol = 7 Then col_esadecimale_ = "&HFF00FF" : Exit Function
        If puncol = 8 Then col_esadecimale_ = "&HFAC5A0" : Exit Function
        If puncol = 9 Then col_esadecimale_ = "&H46A3FF" : Exit Function
        col_esadecimale_ = "&HFFFFFF"
    End Function
    ''' <summary>
    ''' Controllo is only ever set to 1, never cleared, so it must be 0 before a series of
    ''' assignments for a change to be detected.
    ''' </summary>
    Public Sub assegnaconcontrollo(ByRef valore As Double, ByVal nuovo As Double, ByRef Controllo As Integer)
        'l'uso di questa routine č idoneo a creare nei programmi una variabile di controllo
        'che si spegne quando due valori paragonati diventano uguali 
        If valore = nuovo Then
        Else
            Controllo = 1
        End If
        valore = nuovo
    End Sub
    Public Sub assegnaconcontrollo(ByRef valore As Integer, ByVal nuovo As Integer, ByRef Controllo As Integer)
        'l'uso di questa routine č idoneo a creare nei programmi una variabile di controllo
        'che si spegne quando due valori paragonati diventano uguali 
        If valore = nuovo Then
        Else
            Controllo = 1
        End If
        valore = nuovo
    End Sub
    Public Sub assegnaconcontrollo(ByRef valore As String, ByVal nuovo As String, ByRef Controllo As Integer)
        'l'uso di questa routine č idoneo a creare nei programmi una variabile di controllo
        'che si spegne quando due valori paragonati diventano uguali 
        If valore <> nuovo Then
            Controllo = 1
        End If
        valore = nuovo
    End Sub
    ''' <summary>
    ''' outpredefinito is used only when nomvar is absent. A bare |name| flag returns an empty
    ''' string instead.
    ''' </summary>
    Public Function estraistringadiretto_(ByVal testo As String, ByVal nomvar As String, _
    Optional ByVal outpredefinito As String = "", Optional ByRef ritorno As Integer = 0, _
    Optional ByVal notrim As Integer = 0) As String
        'estrae la variabile sotto forma di stringa in modo diretto dal nome della variabile
        'Nomvar senza alcuno spazio prima del segno uguale.
        Dim strout As String
        strout = ""
        ritorno = estraistringadatesto_(testo, nomvar, strout, "=", "|", notrim)
        If ritorno = 0 Then
            estraistringadiretto_ = outpredefinito
        Else
            estraistringadiretto_ = strout
        End If
    End Function
    ''' <summary>
    ''' Returns 1 when any of the first 10 "|" items of strbas equals any of the first 10 items of
    ''' str1, ignoring spaces and case. Later items are not compared.
    ''' </summary>
    Public Function campostringapresente_(ByVal strbas As String, ByVal str1 As String) As Integer
        'scandisce ogni elemento della stringa strbas e controlla se il contenuto
        'ologarimico č insiedmite in strbased cioč ogni elemdento di strbas
        'viene esaminato come elemnetwe del contenuto logaritmico
        Dim i As Integer, n As Integer, strust1 As String, stras As String, ritorno As Integer
        i = 1
        Do
            strust1 = stringaDaElenco_(strbas, i, ritorno, "|")
            If ritorno = 0 Then Exit Do
            strust1 = stringaSenzaSpazi_(strust1, 0)
            n = 1
            Do
                stras = stringaDaElenco_(str1, n, ritorno, "|")
                If ritorno = 0 Then Exit Do
                stras = stringaSenzaSpazi_(stras, 0)
                If strust1 = stras Then
                    'il campo stringa12 č presente (n)
                    campostringapresente_ = 1
                    Exit Function
                End If
                n = n + 1
            Loop Until n > 10
            i = i + 1
        Loop Until i > 10
        campostringapresente_ = 0
    End Function
    ''' <summary>
    ''' Finds nomvar in text of the form |name=value|name2=value2|. Returns 1 with the value in
    ''' strout, or 0 when the name is absent. Example: testo "dente = 55, passo=3," with separatori
    ''' "," and nomvar "passo" gives strout "3". A bare |name| flag returns 1 with strout empty.
    ''' </summary>
    Public Function estraistringadatesto_(ByVal testo As String, _
    ByVal nomvar As String, Optional ByRef strout As String = "", _
    Optional ByVal segnouguale As String = "=", Optional ByVal separatori As String = "|", _
    Optional ByVal notrim As Integer = 0) As Integer
        'estrae la stringa dati numerica dal testo in codice
        '     ritorno 0 variabile non esistente
        '     ritorno 1 variabile esistente e valore trasferito in strout se prevista
        '      per esigenze di compatibilitā ---- non cambia quella :   "|dente=55"
        'notrim = 1  --> lo spazio dentro il nome della variabile significa uno spazio 
        '     o eventiali spazi.
        '     unica eccezione la prima occorrenza č forzata senza pipe iniziale 
        'notrim = 0 --> inserisce il segnouguale, separatori e dintorni senza spazi.
        'testo per comodio č anche gestito senza la pipe iniziale 

        'segnouguale domnitore di domande tipo 2<5 passando segnouguale = "<" -----  "5>2"
        Dim i As Integer, i1 As Integer, varout As String
        strout = ""
        ' Quick case-insensitive reject before any rewriting.
        If InStr(1, LCase(testo), LCase(nomvar)) = 0 Then estraistringadatesto_ = 0 : Exit Function
        testo = Trim(testo) : nomvar = Trim(nomvar)
        If Len(segnouguale) <> 1 Or segnouguale = "|" Then
            MsgBox("estraistringadatesto_ : segnouguale inaccettabile.", vbCritical, TITOLOLOC)
            estraistringadatesto_ = 0 : Exit Function
        End If
        If Len(separatori) = 0 Then
            MsgBox("estraistringadatesto_ : separatore inaccettabile.", vbCritical, TITOLOLOC)
            estraistringadatesto_ = 0 : Exit Function
        End If
        If nomvar = "" Then estraistringadatesto_ = 0 : Exit Function
        If Len(testo) < 3 Then estraistringadatesto_ = 0 : Exit Function

        ' Every separator character becomes "|", so a value cannot contain any of them.
        If separatori <> "|" Then
            For i = 1 To Len(separatori)
                If Mid(separatori, i, 1) <> "|" Then sostituisci_stringa(testo, Mid(separatori, i, 1), "|")
            Next
        End If
        ' ricursivo 2 stops after one replacement, so only the first segnouguale becomes "=". With
        ' "<", the text "a<b<c" gives "a=b<c".
        If segnouguale <> "=" Then sostituisci_stringa(testo, segnouguale, "=", , , 0, 2)
        ' ricursivo 1 rescans from the start, so a whole run of spaces after "=" is removed, not
        ' just one.
        If notrim = 0 Then sostituisci_stringa(testo, "= ", "=", , , 0, 1)
        sostituisci_stringa(testo, " =", "=", , , 0, 1)
        'estremi in testo 
        If Left(testo, 1) <> "|" Then testo = "|" & testo
        ' The value is read up to the next "|". A closing pipe is added here only when the text
        ' does not already end with one.
        If Right(testo, 1) <> "|" Then testo = testo & "|"
        sostituisci_stringa(testo, "| ", "|", , , 0, 1)
        If notrim = 0 Then sostituisci_stringa(testo, " |", "|", , , 0, 1)
        'estremi in nomvar 
        If Left(nomvar, 1) <> "|" Then nomvar = "|" & nomvar
        If Right(nomvar, 1) <> "|" Then
            varout = nomvar & "|"
        Else : varout = nomvar
        End If

        ' Bare-flag check. Unlike the lookup below, it is case-sensitive.
        If InStr(testo, varout) > 0 Then estraistringadatesto_ = 1 : Exit Function
        If Right(nomvar, 1) <> "=" Then nomvar = nomvar & "="
        ' The leading "|" and trailing "=" make this a whole-name match, so "|passo=" does not hit
        ' "|xpasso=" or "|passo2=". The name is matched ignoring case, and the value keeps its
        ' original case.
        i = InStr(1, LCase(testo), LCase(nomvar))
        If i > 0 Then
            i = i + Len(nomvar)
            i1 = InStr(i, testo, "|")
            If i1 > i Then strout = Mid(testo, i, i1 - i)
            estraistringadatesto_ = 1
        Else
            estraistringadatesto_ = 0
        End If
    End Function

    ''' <summary>
    ''' Copy, then delete. If the copy fails, the original stays and ritorno is 0.
    ''' </summary>
    Public Sub RinominaFile(ByVal nf1 As String, ByVal nf2 As String, ByRef ritorno As Integer, _
    Optional ByVal MessaggioErrore As Integer = 0)
        'nf1 vecchio nome file 
        'nf2 nuovo nome file
        CopiaFile(nf1, nf2, ritorno, MessaggioErrore)
        If ritorno = 0 Or Trim(LCase(nf1)) = Trim(LCase(nf2)) Then Exit Sub
        eliminaFile(nf1, ritorno, MessaggioErrore)
    End Sub
    ''' <summary>
    ''' A missing file counts as success, with ritorno 1.
    ''' </summary>
    Public Sub eliminaFile(ByVal nomfil As String, ByRef ritorno As Integer, _
    Optional ByVal MessaggioErrore As Integer = 0)
        'elimina il file avendo controllo su possibili deviazioni durante l'elimazione 
        ritorno = 1
        On Error GoTo Errore
        If Dir(nomfil) = "" Then Exit Sub 'ok 
        Kill(nomfil)
        Exit Sub
Errore:
        On Error GoTo 0
        ritorno = 0
        If MessaggioErrore = 1 Then
            MsgBox("Errore nella cancellazione del file :" & vbCr & _
               nomfil, vbExclamation, TITOLOLOC)
        End If
    End Sub
    Public Sub CopiaFile(ByVal nf1 As String, ByVal nf2 As String, ByRef ritorno As Integer, _
    Optional ByVal MessaggioErrore As Integer = 0)
        ritorno = 1
        On Error GoTo Errore
        ' A missing source, or the same name for both files, returns 1 without copying.
        If Dir(nf1) = "" Or Trim(LCase(nf1)) = Trim(LCase(nf2)) Then Exit Sub 'ok 
        FileCopy(nf1, nf2)
        Exit Sub
Errore:
        On Error GoTo 0
        ritorno = 0
        If MessaggioErrore = 1 Then
            MsgBox("Errore nella copia del file :" & vbCr & _
              nf1 & vbCr & "in :" & vbCr & nf2, vbExclamation, TITOLOLOC)
        End If
    End Sub


    ''' <summary>
    ''' True maps to 1, not to the -1 that CInt gives.
    ''' </summary>
    Public Function InteroDaBooleano_(ByVal opz As Boolean) As Integer
        If opz Then InteroDaBooleano_ = 1 Else InteroDaBooleano_ = 0
    End Function
    ''' <summary>
    ''' Only 1 maps to True. The integer form of True, -1, gives False.
    ''' </summary>
    Public Function BooleanoDaIntero_(ByVal opz As Integer) As Boolean
        If opz = 1 Then BooleanoDaIntero_ = True Else BooleanoDaIntero_ = False
    End Function

    ''' <summary>
    ''' Any value other than 0 gives 0.
    ''' </summary>
    Public Function invertiScelta(ByVal scelta As Integer) As Integer
        'inverte lo stato di scelta se vero č falso. La scelta puņ essere 0 o 1 non altro.
        If scelta = 0 Then invertiScelta = 1 Else invertiScelta = 0
    End Function
    Public Function invertiScelta(ByVal scelta As Boolean) As Boolean
        If scelta Then invertiScelta = False Else invertiScelta = True
    End Function

    ''' <summary>
    ''' Repeatedly strips carriage returns (code 13) and spaces from both ends until nothing
    ''' changes. Line feeds and tabs stay. Example: " " &amp; vbCr &amp; " abc" &amp; vbCr gives
    ''' "abc". s1 is changed as well, through ByRef.
    ''' </summary>
    Public Function TrimmaReturn_(ByRef s1 As String) As String
        s1 = Trim(s1)
        Dim i As Integer, iprec As Integer
        i = Len(s1)
        Do While i > 0
            iprec = i
            If Asc(Left(s1, 1)) = 13 Then
                s1 = Right(s1, i - 1) : i = i - 1
                ' The string is now empty, so the right-end check must not run.
                If i = 0 Then Exit Do
            End If
            If Asc(Right(s1, 1)) = 13 Then s1 = Left(s1, i - 1) : i = i - 1
            s1 = Trim(s1)
            i = Len(s1)
            If i = iprec Then Exit Do
        Loop
        TrimmaReturn_ = s1
    End Function
    Public Sub punto_medio_piano(ByVal x1 As Double, ByVal y1 As Double, _
    ByVal x2 As Double, ByVal Y2 As Double, ByRef xp As Double, ByRef yp As Double)
        xp = (x1 + x2) / 2
        yp = (y1 + Y2) / 2
    End Sub
    ''' <summary>
    ''' pm must already hold at least two elements. It is filled in place.
    ''' </summary>
    Public Sub punto_medio_piano(ByVal p0() As Double, ByVal p1() As Double, _
    ByVal pm() As Double)
        Call punto_medio_piano(p0(0), p0(1), p1(0), p1(1), pm(0), pm(1))
    End Sub
    Public Sub punto_medio_spazio(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double, _
    ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double, _
    ByRef xp As Double, ByRef yp As Double, ByRef zp As Double)
        xp = (x1 + x2) / 2
        yp = (y1 + y2) / 2
        zp = (z1 + z2) / 2
    End Sub
    Public Sub punto_medio_spazio(ByVal p0() As Double, ByVal p1() As Double, _
    ByVal pm() As Double)
        Call punto_medio_spazio(p0(0), p0(1), p0(2), p1(0), p1(1), p1(2), _
                pm(0), pm(1), pm(2))
    End Sub
    ''' <summary>
    ''' Example: x from 0 to 10, y from 2 to 4, xp 5 gives 3. Points outside x1..x2 are
    ''' extrapolated. Coinciding x values return the average of y1 and y2.
    ''' </summary>
    Public Function interpola_valore_linearmente_(ByVal x1 As Double, ByVal x2 As Double, ByVal y1 As Double, _
    ByVal y2 As Double, ByVal xp As Double, Optional ByVal NULLOLOC_generico As Double = 0.000001) As Double
        If Math.Abs(x1 - x2) < NULLOLOC_generico Then _
            interpola_valore_linearmente_ = (y1 + y2) / 2 : Exit Function
        interpola_valore_linearmente_ = (y1 * (x2 - xp) + y2 * (xp - x1)) / (x2 - x1)
    End Function
    Public Function abscondizionato_(ByVal valore As Integer, ByVal segno As Integer) As Integer
        ' Math.Abs on Integer.MinValue raises OverflowException.
        If segno = 1 Then abscondizionato_ = Math.Abs(valore) Else abscondizionato_ = valore
    End Function
    ''' <summary>
    ''' pos counts from 1. Example: "a,b,c" with pos 2 gives "b". A pos past the last item gives ""
    ''' with ritorno 0. A pos below 1 returns the first item.
    ''' </summary>
    Public Function stringaDaElenco_(ByVal testo As String, ByVal pos As Integer, Optional ByRef ritorno As Integer = 0, Optional ByVal carsep As String = ",") As String
        Dim i As Integer, ip As Integer
        Dim testomod As String
        testomod = Trim(testo)
        ' A leading separator is dropped and a trailing one ensured, so "a,b" and ",a,b," list the
        ' same items.
        If Left(testomod, 1) = carsep Then testomod = Right(testomod, testomod.Length - 1)
        If Right(testomod, 1) <> carsep Then testomod = testomod & carsep
        If Len(testomod) < 2 Then stringaDaElenco_ = "" : ritorno = 0 : Exit Function
        ip = 1
        For i = 1 To pos - 1
            ip = InStr(ip, testomod, carsep)
            If ip = 0 Or ip >= (Len(testomod) - 1) Then stringaDaElenco_ = "" : ritorno = 0 : Exit Function
            ip = ip + 1
        Next
        stringaDaElenco_ = Trim(Mid(testomod, ip, InStr(ip + 1, testomod, carsep) - ip))
        ritorno = 1
    End Function
    ''' <summary>
    ''' v1 is in radians. Below NulLoc it returns 0 with ritorno 0.
    ''' </summary>
    Public Function cotan_(ByVal v1 As Double, Optional ByVal NulLoc As Double = 0.000000000000001, Optional ByRef ritorno As Integer = 1) As Double
        If Math.Abs(v1) > NulLoc Then
            ritorno = 1 : cotan_ = 1 / Math.Tan(v1)
        Else
            cotan_ = 0 : ritorno = 0
        End If
    End Function

    ''' <summary>
    ''' The year-first, fixed-width layout sorts alphabetically in time order and uses no characters
    ''' that are invalid in file names.
    ''' </summary>
    Public Function dataSalvataggio_() As String
        dataSalvataggio_ = Format(Now, "yyyy_MM_dd_HH_mm")
    End Function
    ''' <summary>
    ''' Expects the dataSalvataggio_ layout. Characters 5, 8, 11 and 14 become "/", "/", " " and ":"
    ''' so CDate can parse the text. CDate follows the current culture.
    ''' </summary>
    Public Function data_trasforma_in_date_(ByVal stringatipofile As String) As Date
        Mid(stringatipofile, 5, 1) = "/"
        Mid(stringatipofile, 8, 1) = "/"
        Mid(stringatipofile, 11, 1) = " "
        Mid(stringatipofile, 14, 1) = ":"
        data_trasforma_in_date_ = CDate(stringatipofile)
    End Function
    ''' <summary>
    ''' Pads on the right and never truncates.
    ''' </summary>
    Public Function StringaLungFissa_(ByVal str1 As String, ByVal lun As Integer) As String
        If Len(str1) < lun Then _
            str1 = str1 & Space(lun - Len(str1))
        StringaLungFissa_ = str1
    End Function
    ''' <summary>
    ''' decimali -1 means no rounding. The number is turned into text with the current culture.
    ''' </summary>
    Public Function StringaLungFissa_(ByVal numero As Double, ByVal lun As Integer, Optional ByVal decimali As Integer = -1) As String
        Dim stri As String
        If decimali >= 0 Then numero = Math.Round(numero, decimali)
        stri = numero
        If Len(stri) < lun Then _
            stri = stri & Space(lun - Len(stri))
        StringaLungFissa_ = stri
    End Function
    Public Function angoloDaRadAGradi_(ByVal ang As Double) As Double
        angoloDaRadAGradi_ = ang * 180 / Math.PI
    End Function
    Public Function angoloDaGradiARad_(ByVal ang As Double) As Double
        angoloDaGradiARad_ = ang / 180 * Math.PI
    End Function
    ''' <summary>
    ''' Point-in-polygon test that counts crossings of a ray running from the point towards +x.
    ''' Returns 1 inside, 0 outside, and 2 when the point lies on an edge within toller. Vertices
    ''' are read from index 1 to nLineReg, so index 0 is not used. The closing edge from the last
    ''' vertex back to vertex 1 is added here.
    ''' </summary>
    Public Function RegionMember_(ByVal xPt As Double, ByVal yPt As Double _
                              , ByVal nLineReg As Integer, ByVal XLReg() As Double, _
                              ByVal YLReg() As Double, Optional ByVal toller As Double = 0.000001) As Integer
        ' xPt is the x-coordinate of the point to test.
        ' yPt is the y-coordinate of the point to test.
        ' nLineReg is the number of vertex (edges) of the region.
        '           the array must since with 1 to n
        ' XLReg is the array of x vertices of the region
        ' YLReg is the array of y vertices of the region.

        ' The function returns 1 to indicate the point is inside the region and 0
        ' to indicate it is not inside the region.
        Dim x0 As Double, y0 As Double, x1 As Double, y1 As Double
        Dim pReferPointSide As Integer
        Dim isPassLine As Integer, isMember As Integer
        Dim i As Integer, xNow As Double, dmaxx As Double, dmaxy As Double
        Dim pUnknow As Boolean, pIsSameY As Boolean, pIsSameX As Boolean
        Dim pxOnVertex As Boolean, pxOnIntLine As Boolean
        Dim pyOnVertex As Boolean

        isPassLine = 0
        ' Starts at 1 and is set to 0 at the end when the crossing count is even.
        RegionMember_ = 1
        isMember = 0

        For i = 1 To nLineReg
            ' Check whether given point is vertex of region.
            x0 = XLReg(i)
            y0 = YLReg(i)
            ' define 2 coordinates for the inetersecating line
            If i = nLineReg Then
                x1 = XLReg(1)
                y1 = YLReg(1)
            Else
                x1 = XLReg(i + 1)
                y1 = YLReg(i + 1)
            End If
            ' Edges whose y extent is within toller count as horizontal. They never count as
            ' crossings and are only checked for the point lying on them.
            dmaxx = Math.Abs(x0 - x1)
            dmaxy = Math.Abs(y0 - y1)

            ' check if Y has a valid value to intersect 
            If dmaxy > toller Then
                ' If the point y of the vertex is outside the current side of the
                ' polygon the intersecting line can be skipped
                pIsSameY = (Math.Abs(yPt - y0) <= toller)
                pxOnIntLine = (Math.Abs(yPt - y1) <= toller)
                pUnknow = (Math.Abs(yPt - y0) > toller) And _
                (Math.Abs(yPt - y1) > toller)
                ' Intersection of the horizontal line through yPt with this edge. When yPt matches
                ' an endpoint, that endpoint's x is taken directly, so a vertex hit gives exactly
                ' the vertex x.
                If pUnknow Then
                    ' I can get the x intersection without skipping
                    xNow = ((yPt - y0) / (y1 - y0)) * (x1 - x0) + x0
                ElseIf pIsSameY Then
                    ' I check the X of the secondo in;what if it is on v
                    xNow = x0 'If yes 
                ElseIf pxOnIntLine Then
                    xNow = x1
                End If
                'check if the X of found point of intersection is included in the
                'current side
                pIsSameX = Math.Abs(x0 - xNow) - dmaxx <= toller
                pyOnVertex = Math.Abs(x1 - xNow) - dmaxx <= toller
                If pIsSameX And pyOnVertex And _
                Math.Abs(y0 - yPt) - dmaxy <= toller And _
                Math.Abs(y1 - yPt) - dmaxy <= toller Then
                    ' Only crossings at least toller to the right of xPt are counted.
                    If xNow >= (xPt + toller) Then

                        pxOnIntLine = (Math.Abs(xNow - x0) < toller) And _
                        (Math.Abs(yPt - y0) < toller)
                        pxOnVertex = (Math.Abs(xNow - x1) < toller) And _
                        (Math.Abs(yPt - y1) < toller)
                        ' A crossing at a vertex is shared by two consecutive edges. isPassLine
                        ' records whether the first edge lies above (+1) or below (-1) yPt, judged
                        ' by the edge midpoint. If the next edge through the vertex is on the same
                        ' side, the ray only touches the vertex and the count rises by 2. If it is
                        ' on the opposite side, the count rises by 1.
                        If pxOnIntLine Or pxOnVertex Then
                            ' The xNow coincide exactly with an edge of the polygon.
                            ' check along which side of the given point
                            If isPassLine = 0 Then
                                ' 0 is undefined side
                                isMember = isMember + 1
                                If ((y1 + y0) / 2 - yPt) > 0 Then
                                    isPassLine = +1
                                Else
                                    isPassLine = -1
                                End If
                            ElseIf isPassLine = +1 Then
                                ' above
                                If ((y1 + y0) / 2 - yPt) > 0 Then
                                    isMember = isMember + 1
                                    isPassLine = 0
                                Else
                                    ' change side of the region
                                    isPassLine = 0
                                End If
                            ElseIf isPassLine = -1 Then
                                ' below
                                If ((y1 + y0) / 2 - yPt) > 0 Then
                                    ' change side of the region
                                    isPassLine = 0
                                Else
                                    isMember = isMember + 1
                                    isPassLine = 0
                                End If
                            End If
                        Else
                            'X between two values and on value
                            isMember = isMember + 1
                            isPassLine = 0
                        End If
                    Else ' xNow< punto x
                        ' The intersection coincides with the point itself, so the point is on the
                        ' boundary.
                        If Math.Abs(xNow - xPt) < toller Then RegionMember_ = 2 : Exit Function
                    End If
                End If
            Else 'if dmaxY<toll
                ' line Y like the wecghth y punto
                If Math.Abs(yPt - y0) < toller And _
                Math.Abs(x0 - xPt) - dmaxx <= toller And _
                Math.Abs(x1 - xPt) - dmaxx <= toller Then _
                RegionMember_ = 2 : Exit Function
            End If


            ' Side recorded after the first edge. It is compared after the loop with the side
            ' still pending from the last edges, since edges through vertex 1 are the first and
            ' the last.
            If i = 1 Then pReferPointSide = isPassLine
        Next
        ' Opposite pending sides: one count is taken back before the parity test.
        If (pReferPointSide * isPassLine) = -1 Then isMember = isMember - 1

        ' A point is within the polygon if a line from the point to infinity
        ' crosses the polygon an odd number of times.

        If Int(isMember / 2) = isMember / 2 Then RegionMember_ = 0
    End Function
    ''' <summary>
    ''' diamCerchio_ is the inverse: diameter 2 gives area pi, and pi gives back 2.
    ''' </summary>
    Public Function areaCerchio_(ByVal dia As Double) As Double
        areaCerchio_ = dia * dia * Math.PI / 4
    End Function
    Public Function diamCerchio_(ByVal area As Double) As Double
        diamCerchio_ = Math.Sqrt(area * 4 / Math.PI)
    End Function

    ''' <summary>
    ''' The local arrays have slots 0 to 256, which bounds the number of ranges. An empty list
    ''' returns "" with ritorno 1.
    ''' </summary>
    Public Function stringa_selezi_(ByVal NroEle As Integer, _
    ByVal NomEle() As Integer, ByRef ritorno As Integer) As String
        'dal vetore degli elementi di nome NomeEle genera un vettore di selzione ordinato per 
        'ordine crescente e successivamente la stringa di selezione
        Dim n1(256) As Integer, n2(256) As Integer, NmSel As Integer
        ritorno = 1
        If NroEle = 0 Then stringa_selezi_ = "" : Exit Function
        Call genera_selezi(NroEle, NomEle, NmSel, n1, n2, ritorno)
        If ritorno = 0 Then stringa_selezi_ = "" : Exit Function
        stringa_selezi_ = stringa_selezi_(NmSel, n1, n2, ritorno)
        If ritorno = 0 Then stringa_selezi_ = "" : Exit Function
    End Function
    Public Function stringa_selezi_(ByVal NroEl1 As Integer, _
    ByVal NomEl1() As Integer, ByVal NroEl2 As Integer, ByVal NomEl2() As Integer, _
    ByRef ritorno As Integer) As String
        'dal vetore degli elementi di nome NomeEle genera un vettore di selzione ordinato per 
        'ordine crescente e successivamente la stringa di selezione
        Dim n1(256) As Integer, n2(256) As Integer, NmSel As Integer
        ritorno = 1
        Call genera_selezi(NroEl1, NomEl1, NroEl2, NomEl2, NmSel, n1, n2, ritorno)
        If ritorno = 0 Then stringa_selezi_ = "" : Exit Function
        stringa_selezi_ = stringa_selezi_(NmSel, n1, n2, ritorno)
        If ritorno = 0 Then stringa_selezi_ = "" : Exit Function
    End Function

    ''' <summary>
    ''' Example: n1sel = 1, 20, 38 and n2sel = 10, 26, 38 give "1-10, 20-26, 38". A single-element
    ''' range is written without a dash.
    ''' </summary>
    Public Function stringa_selezi_(ByVal nsel As Integer, _
    ByVal n1sel() As Integer, ByVal n2sel() As Integer, ByRef ritorno As Integer) As String
        '       nsel contiene il numero degli elementi selezionati.
        '       n1sel contiene il primo e n2sel l'ultimo elemento di ogni tratto della selezione.
        '
        'genera una stringa di selezione dai vettori n1sel n2sel nsel elementi da n1sel(1)---> n1sel(nsel)
        Dim i As Integer, extot1 As String
        ritorno = 1
        If nsel = 0 Then stringa_selezi_ = "" : Exit Function
        stringa_selezi_ = ""
        For i = 1 To nsel
            If n1sel(i) = n2sel(i) Then
                extot1 = n1sel(i)
            Else
                extot1 = n1sel(i) & "-" & n2sel(i)
            End If
            ' The +2 counts the ", " separator. The string, including its leading separator, is
            ' kept within 256 characters.
            If stringa_selezi_.Length + extot1.Length + 2 > 256 Then
                MsgBox("Stringa di selezione troppo lunga.", vbExclamation, TITOLOLOC)
                ritorno = 0
                Return ("")
            End If
            stringa_selezi_ = stringa_selezi_ & ", " & extot1
        Next
        ' Drops the ", " written before the first item.
        If stringa_selezi_.Length > 0 Then stringa_selezi_ = Right(stringa_selezi_, stringa_selezi_.Length - 2)
    End Function
    ''' <summary>
    ''' Turns a list of element numbers into consecutive ranges stored from index 1. Example:
    ''' 7,1,2,3,8,10 gives 1-3, 7-8, 10 with nsel = 3. NomEle is sorted in place. At most
    ''' UBound(n1sel) - 1 ranges are accepted. Beyond that, nsel is 0 and ritorno is 0.
    ''' </summary>
    Public Sub genera_selezi(ByRef NroEle As Integer, ByVal NomEle() As Integer, _
    ByRef nsel As Integer, ByVal n1sel() As Integer, ByVal n2sel() As Integer, ByRef ritorno As Integer)
        Dim i As Integer
        ' NumEle elementi che entrano
        ' NomEle vettore degli elementi che entreno
        ' nsel contiene il numero degli elementi selezionati.
        '     da fare uscire una stringa del tipo vedi var nomselez() esempio:
        '     1-10, 20-26,38,| => 1-10 20-26 38-nsel
        ' torna la selezione dimensionata a puntatori minimi con n1sel e n2sel 
        ritorno = 1
        If NroEle = 0 Then nsel = 0 : Exit Sub
        Call ordinavettore(NroEle, NomEle)
        nsel = 1 : n1sel(1) = NomEle(0) : n2sel(1) = NomEle(0)
        For i = 1 To NroEle - 1
            ' Only a value exactly one past the current end extends the range. Any other value
            ' opens a new range.
            If NomEle(i) = n2sel(nsel) + 1 Then
                n2sel(nsel) = NomEle(i)
            Else
                If nsel >= UBound(n1sel) - 1 Then
                    ritorno = 0
                    MsgBox("E' stato raggiunto il numero massimo di elementi selezionabili.", vbExclamation, TITOLOLOC)

                    nsel = 0 : Exit Sub
                End If
                nsel = nsel + 1
                n1sel(nsel) = NomEle(i)
                n2sel(nsel) = NomEle(i)
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Builds the ranges of list 1 with the gaps removed that contain values of list 2. It starts
    ''' from one range spanning the smallest to the largest value of list 1. Then, for each gap in
    ''' list 1 that holds at least one value of list 2, that gap is cut out. Gaps with no list-2
    ''' value stay inside a range. Example: list 1 = 1,2,3,6,7 and list 2 = 4 give 1-3 and 6-7. With
    ''' list 2 empty the result is 1-7. Both lists are sorted in place, and because arrays are
    ''' reference types the caller sees the sorted order.
    ''' </summary>
    Public Sub genera_selezi(ByRef NroEl1 As Integer, ByVal NomEl1() As Integer, _
    ByRef NroEl2 As Integer, ByVal NomEl2() As Integer, _
    ByRef nsel As Integer, ByVal n1sel() As Integer, ByVal n2sel() As Integer, _
    ByRef ritorno As Integer)
        ' seleziona l'elenco 2 dall'elenco 1 per poi generare il vettore di elementi validi
        ' 2 eliminati
        ' NumEle elementi che entrano
        ' NomEle vettore degli elementi che entreno
        ' nsel contiene il numero degli elementi selezionati.
        '     da fare uscire una stringa del tipo vedi var nomselez() esempio:
        '     1-10, 20-26,38,| => 1-10 20-26 38-nsel
        ' torna la selezione dimensionata a puntatori minimi con n1sel e n2sel 
        Dim esiste As Integer
        Dim i0 As Integer, i1 As Integer, i2 As Integer, i3 As Integer, i4 As Integer
        Dim e1 As Integer, e2 As Integer, k2 As Integer
        ritorno = 1
        If NroEl1 = 0 Then nsel = 0 : Exit Sub
        Call ordinavettore(NroEl1, NomEl1)
        Call ordinavettore(NroEl2, NomEl2)

        i0 = 0 : k2 = 0

        'inizializzazione
        nsel = 1 : n1sel(1) = NomEl1(0) : n2sel(1) = NomEl1(NroEl1 - 1)
        If NroEl2 = 0 Then Exit Sub
        ' Each pass finds the next gap of list 1: e1..e2 are the missing numbers and i0 is the
        ' position after the gap.
        Do While i0 < NroEl1 - 1
            esiste = 0
            For i1 = i0 + 1 To NroEl1 - 1
                If NomEl1(i1) > NomEl1(i1 - 1) + 1 Then
                    e1 = NomEl1(i1 - 1) + 1
                    e2 = NomEl1(i1) - 1
                    i0 = i1 : esiste = 1 : Exit For
                End If
            Next i1
            If esiste = 0 Then Exit Sub

            '           e1  vale primo elemento mancante
            '           e2  vale ultimo elmento mancante
            '           i0  la posizione del vettore NomEl1 dopo il salto
            '           k2 vale la posizione del vettore nomel2 da dove ripartire
            ' deve cercare i valori di NomEl2 compresi tra e1 ed e2 ossia mancati nella sequenza
            esiste = 0
            ' List 2 is sorted, so the search resumes from k2 instead of from the start.
            For i4 = k2 To NroEl2 - 1
                If NomEl2(i4) >= e1 And NomEl2(i4) <= e2 Then
                    esiste = 1
                    k2 = i4 + 1
                    Exit For
                End If
            Next
            If esiste = 1 Then
                i2 = 1
                Do While i2 <= nsel

                    '              ---xxx---             e mancati
                    '      n1sel(i2)   n2sel(i2)         rete

                    If n1sel(i2) >= e1 And n2sel(i2) <= e2 Then
                        For i3 = i2 To nsel - 1
                            n1sel(i2) = n1sel(i2 + 1) : n2sel(i2) = n2sel(i2 + 1)
                        Next
                        nsel = nsel - 1


                        '              ---xxx---             e mancati
                        '       n1sel(i2)        n2sel(i2)     rete
                    ElseIf n1sel(i2) >= e1 And n1sel(i2) <= e2 And n2sel(i2) > e2 Then
                        ' The range starts inside the gap, so its start moves just past the gap.
                        n1sel(i2) = e2 + 1

                        '              ---xxx---             e mancati
                        '         n1sel(i2)   xxx   n2sel(i2)  rete
                    ElseIf n2sel(i2) <= e2 And n2sel(i2) >= e1 And n1sel(i2) < e1 Then
                        n2sel(i2) = e2 - 1

                        '              ---xxx---             e mancati
                        '     n1sel(i2)       xxxxxxx   n2sel(i2)  rete
                    ElseIf n1sel(i2) < e1 And n2sel(i2) > e2 Then
                        ' The gap lies strictly inside this range, so the range is split in two
                        ' and the ranges after it shift up one slot.
                        nsel = nsel + 1
                        'controllo dimensioni vettori nsell e 2
                        If nsel > UBound(n1sel) Then
                            MsgBox("E' stato raggiunto il numero massimo di elementi.", _
                            vbExclamation, "SELEZIONE MILTIPLA PER NOME")
                            ritorno = 0
                            nsel = 0 : Exit Sub
                        End If
                        ' Shifting from the top down moves each range before its slot is
                        ' overwritten.
                        For i3 = nsel To i2 + 2 Step -1
                            n1sel(i3) = n1sel(i3 - 1) : n2sel(i3) = n2sel(i3 - 1)
                        Next
                        ' The right part starts after the gap and keeps the old end. The left part
                        ' ends just before the gap.
                        n1sel(i2 + 1) = e2 + 1
                        n2sel(i2 + 1) = n2sel(i2)
                        n2sel(i2) = e1 - 1
                    End If
                    i2 = i2 + 1
                Loop
            End If
        Loop

    End Sub
    ''' <summary>
    ''' Expands ranges back into single numbers, skipping numbers already listed, so overlapping
    ''' ranges yield each number once. The duplicate check is a linear scan, so the cost grows with
    ''' the square of the count.
    ''' </summary>
    Public Sub vettoreSelezi(ByVal nsel As Integer, ByVal n1sel() As Integer, _
    ByVal n2sel() As Integer, ByRef NroEle As Integer, ByVal NomEle() As Integer, _
    ByRef ritorno As Integer)

        Dim i0 As Integer
        Dim i As Integer, i1 As Integer, esiste As Integer
        ritorno = 1
        If nsel = 0 Then
            NroEle = 0 : Exit Sub
        End If
        'conteggio degli elementi della struttura 
        NroEle = 0
        For i = 1 To nsel
            For i1 = n1sel(i) To n2sel(i)
                esiste = 0
                For i0 = 0 To NroEle - 1
                    If NomEle(i0) = i1 Then
                        esiste = 1
                        Exit For
                    End If
                Next
                If esiste = 0 Then
                    ' Keeps the count below UBound(NomEle) - 1. On overflow the list is emptied
                    ' and ritorno is 0.
                    If NroEle >= UBound(NomEle) - 1 Then
                        MsgBox("E' stato raggiunto il numero massimo di elementi selezionabili.", vbExclamation, TITOLOLOC)
                        NroEle = 0 : ritorno = 0 : Exit Sub
                    End If
                    NroEle = NroEle + 1 : NomEle(NroEle - 1) = i1
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Parses a string like "3-8,10" into ranges from index 1. Example: "3-8,10,0,9-2" gives (3,8)
    ''' and (10,10).
    ''' </summary>
    Public Sub decodi_selezi(ByVal str1 As String, ByRef nsel As Integer, _
    ByVal n1sel() As Integer, ByVal n2sel() As Integer, Optional ByRef ritorno As Integer = 0)
        'str1 č una stringa del tipo 3-8,10,200-453,500
        '                nsel deve andare dalla posizione 1 in poi dopo
        'essere stato inizializzato a zero da parte di chi la richiama
        'eventuali elementi di selezione ripetuti saranno ignorati
        'in caso di trascinamento tra nsel e segnalibri .m2 č possibile
        'eliminare elementi che non sono piů validi
        'Inserita gestione 256 elementi 
        Dim ipu As Integer, iva As Integer, lu As Integer, i0 As Integer
        Dim esistefintanta As Integer, strfintanta As String
        ipu = InStr(1, str1, "|")
        ' Only the text before the first "|" is parsed, unless "|" is the first character.
        If ipu > 1 Then
            strfintanta = Right(str1, (Len(str1) - ipu))
            str1 = Left(str1, (ipu - 1))
        Else
            strfintanta = ""
        End If
        ritorno = 1
        ' nsel restarts at 0 here, so earlier contents of n1sel and n2sel from index 1 are
        ' overwritten.
        nsel = 0 : ipu = 0 : iva = 0
        ' A closing comma lets the last item go through the same branch as the others.
        str1 = str1 & ","
        For lu = 1 To Len(str1)
            If Mid(str1, lu, 1) = "," Then
                ipu = iva : iva = lu : esistefintanta = 0
                ' The last "-" inside the item marks a range.
                For i0 = ipu + 1 To iva - 1
                    If Mid(str1, i0, 1) = "-" Then esistefintanta = i0
                Next i0
                If nsel >= UBound(n1sel) - 1 Then
                    ritorno = 0 : nsel = 0
                    MsgBox("E' stato raggiunto il numero massimo di elementi selezionabili.", _
                    vbExclamation, TITOLOLOC)
                    Exit Sub
                End If
                nsel = nsel + 1
                If esistefintanta <> 0 Then
                    n1sel(nsel) = Val(Mid(str1, (ipu + 1), (esistefintanta - ipu - 1)))
                    n2sel(nsel) = Val(Mid(str1, (esistefintanta + 1), (iva - esistefintanta - 1)))
                Else
                    n1sel(nsel) = Val(Mid(str1, (ipu + 1), (iva - ipu - 1)))
                    n2sel(nsel) = n1sel(nsel)
                End If
                ' An item with a value below 1, text that Val reads as 0, or a reversed range such
                ' as 9-2 is dropped.
                If n1sel(nsel) < 1 Or n2sel(nsel) < 1 Or n2sel(nsel) < n1sel(nsel) Then nsel = nsel - 1

            End If
        Next
    End Sub

End Module
End Namespace
