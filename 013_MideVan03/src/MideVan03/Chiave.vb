Imports System.IO

Imports varGlo.dalritec_cond

Namespace MideVan03
    ''' <summary>
    ''' Module holding the license check. VerificaProtezione fills a DatiChiave from the command
    ''' line and sets its flags. ControllaModuloProtetto later reads those flags.
    ''' AvviaModuloProtetto passes the same key fields, plus a fresh time token, to a child process.
    ''' </summary>
    <CLSCompliant(True)> _
    Public Module Chiave

        ''' <summary>
        ''' Shared key instance. Every method here that needs a key takes its own DatiChiave
        ''' parameter of the same name, which hides this field inside those methods, so they never
        ''' touch it.
        ''' </summary>
        Public dkey As New DatiChiave

        ''' <summary>
        ''' The numeric values matter: ControllaModuloProtetto and idt_controllo_ search for them as
        ''' "_n_" tokens in the IDM value, so renumbering would stop existing command lines from
        ''' matching.
        ''' </summary>
        Public Enum IndiceModulo
            Nessuno = 0
            ISParatie = 1
            ISPali = 2
            ISFuoco = 3
            ISProgeo = 4
            ISGeoStrati = 5
            ISGeoRocce = 6
            ISGeoPendii = 7
            ISPlinti = 8
            CalveDex = 9
            ISMuri = 10
            DW1A = 11
            DW1B = 12
            DW2_3 = 13
            DW4A = 14
            DW4B = 15
            DW5 = 16
            DW6 = 17
            DW7 = 18
            DW8 = 19
            DW12 = 20
            DW14 = 21
            DW15 = 22
            DW16 = 23
            DW17 = 24
            DW18 = 25
            DorriLin = 26
            ISGeoMassi = 27
        End Enum

        ''' <summary>
        ''' Fills dkey from the "|"-delimited command line, then sets relcor and trovata. The two
        ''' release checks run first, and the module loop runs only if both pass. trovata becomes
        ''' True on the first module in modpro whose check succeeds; an empty modpro leaves it False
        ''' and reports the password as not found. Every exit path calls Trace.Unindent to balance
        ''' the Indent.
        ''' </summary>
        Public Sub VerificaProtezione(ByVal relmod As Double, _
                                      ByVal modpro() As IndiceModulo, _
                                      ByVal rigacomando As String, _
                                      ByVal messaggi As IMessaggi, _
                                      ByVal titoloprog As String, _
                                       ByVal dkey As DatiChiave)

            Trace.Indent()

            ' Reset first so that any early exit leaves the key marked as not found.
            dkey.trovata = False

            ' A missing field is forced to empty so that later tests, such as the RCO comparison,
            ' treat it as absent.
            If Not EstraiStringaDaTesto(rigacomando, "IDC", dkey.idc, "=") Then
                Trace.WriteLine("IDC Mancante.")
                dkey.idc = String.Empty
            End If
            '
            If Not EstraiStringaDaTesto(rigacomando, "RCO", dkey.rco, "=") Then
                Trace.WriteLine("RCO Mancante.")
                dkey.rco = String.Empty
            End If
            '
            If Not EstraiStringaDaTesto(rigacomando, "IDM", dkey.idm, "=") Then
                Trace.WriteLine("IDM Mancante.")
                dkey.idm = String.Empty
            End If
            '
            If Not EstraiStringaDaTesto(rigacomando, "IDT", dkey.idt, "=") Then
                Trace.WriteLine("IDT Mancante.")
                dkey.idt = String.Empty
            End If
            '
            If Not EstraiStringaDaTesto(rigacomando, "dachi", dkey.dachi, "=") Then
                Trace.WriteLine("DACHI Mancante.")
                dkey.dachi = String.Empty
            End If

            dkey.relcor = True

            ' RELEASE_CORRENTE is a String, so this comparison with a Double relies on implicit
            ' conversion; "19" matches a relmod of 19.
            If relmod <> RELEASE_CORRENTE Then
                dkey.relcor = False
                If messaggi IsNot Nothing Then
                    messaggi.Messaggio("Release non compatibile (1).", titoloprog, TipoMessaggio.Errore)
                End If
                Trace.WriteLine("Release non compatibile (1).")
                dkey.trovata = False
                Trace.Unindent()
                Exit Sub
            End If

            ' RCO is optional: only a non-empty value has to equal the release, and a mismatch
            ' clears relcor and stops before any module is tried.
            If dkey.rco <> String.Empty Then
                If dkey.rco <> relmod Then
                    dkey.relcor = False
                    If messaggi IsNot Nothing Then
                        messaggi.Messaggio("Release non compatibile (2).", titoloprog, TipoMessaggio.Errore)
                    End If
                    Trace.WriteLine("Release non compatibile (2).")
                    dkey.trovata = False
                    Trace.Unindent()
                    Exit Sub
                End If
            End If

            ' Modules are tried in array order, and each attempt checks the same IDT value against
            ' the clock.
            For i = 0 To modpro.Length - 1
                If ServizioVerificaProtezione(modpro(i), rigacomando) Then
                    dkey.trovata = True
                    If messaggi IsNot Nothing Then
                        messaggi.Messaggio( _
                            String.Format("Trovata password (mod={0}) - il modulo {1} è abilitato.", _
                            New Object() {modpro(i), titoloprog}), titoloprog, TipoMessaggio.Informazione)
                    End If
                    Trace.Unindent()
                    Exit Sub
                End If
            Next

            If messaggi IsNot Nothing Then
                messaggi.Messaggio("Password non trovata.", titoloprog, TipoMessaggio.Esclamazione)
            End If

            Trace.Unindent()

        End Sub

        ''' <summary>
        ''' Logs the current timestamp and delegates; the result is True only when idt_controllo_
        ''' returns 1.
        ''' </summary>
        Private Function ServizioVerificaProtezione(ByVal modpro As IndiceModulo, ByVal rigacomando As String) As Boolean

            Dim ora = DateTime.Now
            Trace.WriteLine(ora.ToLongDateString & " - " & ora.ToLongTimeString)
            If idt_controllo_(varGlo.dalritec_cond.RELEASE_CORRENTE, modpro, rigacomando) = 1 Then
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' Launches nomexe from ddol.dirpro with a "|"-delimited argument line in the same
        ''' field=value form that VerificaProtezione parses. IDT is regenerated for the current
        ''' minute rather than copied from dkey, so the child receives a fresh token. Returns False
        ''' only when Process.Start throws, showing a message if messaggi is supplied.
        ''' </summary>
        Public Function AvviaModuloProtetto(ByVal nomexe As String, _
                                              ByVal modpro As IndiceModulo, _
                                              ByVal fileinp As String, _
                                              ByVal ddol As DatiCartelle, _
                                              ByVal dkey As DatiChiave, _
                                              ByVal titoloprog As String, _
                                              ByVal messaggi As IMessaggi) As Boolean

            Dim prc As New System.Diagnostics.Process

            prc.StartInfo.FileName = ddol.dirpro & Path.DirectorySeparatorChar & nomexe
            ' The leading and trailing "|" make every field end with a "|", which idt_controllo_
            ' relies on when cutting out the IDM and IDT values.
            prc.StartInfo.Arguments = String.Format( _
                "|diroot={0}|fileinp={1}|IDC={2}|RCO={3}|IDM={4}|IDT={5}|dachi={6}|", _
                ddol.diroot, fileinp, dkey.idc, dkey.rco, dkey.idm, _
                idt_tempo_(varGlo.dalritec_cond.RELEASE_CORRENTE, 0), _
                titoloprog)

            Try
                prc.Start()
            Catch ex As Exception
                If messaggi IsNot Nothing Then
                    ' Falls back to the executable name when the enum value has no display name,
                    ' for example Nessuno or DorriLin.
                    Dim nommod = NomeModuloProtetto(modpro)
                    If String.IsNullOrEmpty(nommod) Then
                        nommod = nomexe
                    End If
                    messaggi.Messaggio( _
                        "Impossibile aprire """ & nommod & """." & _
                        Environment.NewLine & _
                        ex.Message, _
                        titoloprog, TipoMessaggio.Errore)
                End If
                Return False
            End Try

            Return True

        End Function

        ''' <summary>
        ''' Only reads the flags set by VerificaProtezione, and both must be True. Example: ISPali
        ''' (2) looks for "_2_", so an idm of "_2_9_" matches, while "_12_" does not because the
        ''' underscores delimit the number.
        ''' </summary>
        Public Function ControllaModuloProtetto(ByVal modpro As IndiceModulo, _
                                                ByVal dkey As DatiChiave) As Boolean

            If dkey.relcor = False Then Return False
            If dkey.trovata = False Then Return False

            Dim indmod As Int32 = modpro

            Dim ricip As String = String.Format("_{0}_", indmod)

            Return dkey.idm.Contains(ricip)

        End Function

        ''' <summary>
        ''' Display names for messages. Nessuno, DorriLin and any undefined value return an empty
        ''' string, and CalveDex maps to "IS TraveCap".
        ''' </summary>
        Public Function NomeModuloProtetto(ByVal modpro As IndiceModulo) As String

            Select Case modpro

                Case Chiave.IndiceModulo.ISParatie
                    Return "IS Paratie"

                Case Chiave.IndiceModulo.ISPali
                    Return "IS Pali"

                Case Chiave.IndiceModulo.ISFuoco
                    Return "IS Fuoco"

                Case Chiave.IndiceModulo.ISProgeo
                    Return "IS Progeo"

                Case Chiave.IndiceModulo.ISGeoStrati
                    Return "IS GeoStrati"

                Case Chiave.IndiceModulo.ISGeoRocce
                    Return "IS GeoRocce"

                Case Chiave.IndiceModulo.ISPlinti
                    Return "IS Plinti"

                Case Chiave.IndiceModulo.ISGeoPendii
                    Return "IS GeoPendii"

                Case Chiave.IndiceModulo.CalveDex
                    Return "IS TraveCap"

                Case Chiave.IndiceModulo.ISMuri
                    Return "IS Muri"

                Case Chiave.IndiceModulo.DW1A
                    Return "Analisi Sollecitazioni"

                Case Chiave.IndiceModulo.DW1B
                    Return "Analisi Sollecitazioni Lite"

                Case Chiave.IndiceModulo.DW2_3
                    Return "Elementi in CA - TA e SLU"

                Case Chiave.IndiceModulo.DW4A
                    Return "StructPlan"

                Case Chiave.IndiceModulo.DW4B
                    Return "StructPlan Lite"

                Case Chiave.IndiceModulo.DW5
                    Return "Elementi in Acciaio"

                Case Chiave.IndiceModulo.DW6
                    Return "Analisi Dinamica"

                Case Chiave.IndiceModulo.DW7
                    Return "Verifica Sezioni e D.I."

                Case Chiave.IndiceModulo.DW8
                    Return "Armature Piastre e Setti"

                Case Chiave.IndiceModulo.DW12
                    Return "Murature"

                Case Chiave.IndiceModulo.DW14
                    Return "Trave Continua"

                Case Chiave.IndiceModulo.DW15
                    Return "C.A.P."

                Case Chiave.IndiceModulo.DW16
                    Return "Pilastro"

                Case Chiave.IndiceModulo.DW17
                    Return "Meshatore automatico"

                Case Chiave.IndiceModulo.DW18
                    Return "Elementi in Legno"

                Case Chiave.IndiceModulo.ISGeoMassi

                    Return "IS GeoMassi"

                Case Else
                    Return String.Empty
            End Select

        End Function

#Region " Password :  "

        ''' <summary>
        ''' Builds the token from the current year, month, day, hour and minute. anticipa = 1 uses
        ''' the previous minute, so a token made just before a minute boundary can still match.
        ''' </summary>
        Public Function idt_tempo_(ByVal rel As Double, Optional ByVal anticipa As Integer = 0) As String
            Dim idt_tempo__ As String

            Dim ida As Double = Val(Format(Now, "yyyy"))
            Dim idm As Double = Val(Format(Now, "MM"))
            Dim idg As Double = Val(Format(Now, "dd"))
            Dim ido As Double = Val(Format(Now, "HH"))
            Dim idn As Double = Val(Format(Now, "mm"))
            idt_tempo__ = idt_azione_(rel, ida, idm, idg, ido, idn, anticipa)
            idt_tempo_ = idt_tempo__
            Exit Function

        End Function

        ''' <summary>
        ''' Scales year and release by the constant and offsets month, day, hour and minute by it.
        ''' It then combines them into one Double and emits six decimal digits taken from that
        ''' value's fractional part.
        ''' </summary>
        Private Function idt_azione_(ByVal rel As Double, ByVal anno As Double, ByVal mese As Double, ByVal giorno As Double, ByVal ora As Double, ByVal minuto As Double, ByVal anticipa As Integer) As String

            Dim idt_azione__ As String

            ' Example: 14:00 with anticipa 1 becomes hour 13, minute 59.
            If anticipa = 1 Then
                minuto = minuto - 1
                If minuto = -1 Then
                    minuto = 59
                    ora = ora - 1
                End If
            End If

            Dim rel_ As Double = rel * 1.1254687
            Dim anno_ As Double = anno * 1.1254687
            Dim mese_ As Double = mese + 1.1254687
            Dim giorno_ As Double = giorno + 1.1254687
            Dim ora_ As Double = ora + 1.1254687
            Dim minuto_ As Double = minuto + 1.1254687
            Dim stringa_ As String = ""

            Dim chiave_ As Double = anno_ * mese_ * giorno_ * rel_ / ora_ / minuto_

            ' Each pass keeps only the fraction, shifts it one decimal place and appends the
            ' integer digit. For example, 37.25 yields 2, then 5, then four 0s, giving "250000"
            ' (ignoring rounding); the integer part is always discarded.
            For k = 0 To 5
                chiave_ = chiave_ - Int(chiave_)
                chiave_ = chiave_ * 10
                stringa_ = stringa_ & Int(chiave_)
            Next k
            idt_azione__ = stringa_
            idt_azione_ = idt_azione__
            Exit Function

        End Function

        ''' <summary>
        ''' Returns 1 only when the IDM field lists chisono and the IDT field equals the token for
        ''' the current or previous minute. Every early Exit Function returns the default 0. InStr
        ''' positions are 1-based.
        ''' </summary>
        Private Function idt_controllo_(ByVal rel As Double, ByVal chisono As Integer, ByVal rigacomando As String) As Integer

            Dim idt_controllo__ As Integer = 0
            Dim ip, ia, idt, attuale As String
            Dim ip1, ip2 As Integer

            ip = "IDM="
            ip1 = InStr(1, rigacomando, ip)
            If ip1 < 1 Then
                Trace.WriteLine("NO (*0*).")
                Exit Function
            End If
            ia = "|"
            ' The end of the IDM value is the first "|" after "IDM=".
            ip2 = InStr(ip1, rigacomando, ia)
            If ip2 < 1 Then
                Trace.WriteLine("NO (*0*).")
                Exit Function
            End If
            idt = "_" + chisono.ToString + "_"
            ' The search starts at "IDM=" and must land before ip2, so a matching "_n_" inside a
            ' later field does not count.
            ip1 = InStr(ip1, rigacomando, idt)
            If ip1 = 0 Or ip1 > ip2 Then
                Trace.WriteLine("NO (*0*).")
                Exit Function
            End If
            Trace.WriteLine("OK (*0*).")

            ip = "IDT="
            ip1 = InStr(1, rigacomando, ip)
            If ip1 < 1 Then
                Trace.WriteLine("NO (*1*).")
                Exit Function
            End If
            Trace.WriteLine("OK (*1*).")
            ia = "|"
            ip2 = InStr(ip1, rigacomando, ia)
            ' Requires a "|" after the "IDT=" marker; a missing one gives ip2 = 0 and fails.
            ' Example: in "|IDT=123456|", ip1 = 2 and ip2 = 12, so the value starts at position 6
            ' with length 6.
            If ip2 < ip1 + 4 Then
                Trace.WriteLine("NO (*2*).")
                Exit Function
            End If
            Trace.WriteLine("OK (*2*).")
            idt = Trim(Mid(rigacomando, ip1 + 4, ip2 - ip1 - 4))
            ' Tries the current minute first, then the previous one, tolerating a token generated
            ' a minute earlier.
            attuale = idt_tempo_(rel, 0)
            If idt = attuale Then
                idt_controllo__ = 1
                Trace.WriteLine("OK [*0*].")
            Else
                Trace.WriteLine("NO [*0*].")
                attuale = idt_tempo_(rel, 1)
                If idt = attuale Then
                    idt_controllo__ = 1
                    Trace.WriteLine("OK [*1*].")
                Else
                    Trace.WriteLine("NO [*1*].")
                End If
            End If

            idt_controllo_ = idt_controllo__

        End Function

#End Region

    End Module
End Namespace
