' Shared helpers for a structural-analysis program. They turn names into whitespace-free tokens,
' check whether a program's process is running, and define enumerations for constraint and
' shell-load kinds, plus readers and writers for the text and XML files the program exchanges.
' Several small keyed-text formats are parsed by private one-key lookups that reopen the file for
' each key. Public routines call those lookups once per setting and fill a UMisConvenzioni,
' DatiUtente or material object in place. Parameter categories start from generated defaults, are
' merged with an XML file through App and saved back, and the work directory's local copy mirrors
' the custom directory's. Constraint and shell-load cards are stored as a count line followed by
' fixed-width 20-character fields, which each reader splits the way its matching writer pads them.
Imports p_leggi3D


Public Module EstPrinera

    ''' <summary>
    ''' Uses an underscore as the replacement character; the two-argument overload does the work.
    ''' </summary>
    Public Function StringaPerNomePrinera(ByVal s As String) As String
        Return StringaPerNomePrinera(s, "_"c)
    End Function

    ''' <summary>
    ''' Returns a copy of s with each character that Char.IsWhiteSpace accepts (space, tab, line
    ''' break and so on) replaced by c, so the length never changes: "Trave 1" with c = "_" gives
    ''' "Trave_1". An empty s gives an empty string; s must not be Nothing because s.Length is read
    ''' first.
    ''' </summary>
    Public Function StringaPerNomePrinera(ByVal s As String, ByVal c As Char) As String
        ' The builder is sized to s.Length because the output has exactly one character for each
        ' input character.
        Dim builder As New System.Text.StringBuilder(s.Length)
        For i As Integer = 0 To s.Length - 1
            If Char.IsWhiteSpace(s.Chars(i)) Then
                builder.Append(c)
            Else
                builder.Append(s.Chars(i))
            End If
        Next
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Asks App.ProcessoAttivo whether a program is running, passing both its bare name and its
    ''' full path. For nome = "prog.exe" and dirpro = "bin", the call gets "prog" and "bin" joined
    ''' to "prog.exe" with the platform separator. If nome is already a rooted path, Path.Combine
    ''' returns nome unchanged.
    ''' </summary>
    Public Function PrineraAttivo(ByVal nome As String, ByVal dirpro As String) As Boolean
        Dim nomeprg As String = IO.Path.GetFileNameWithoutExtension(nome)
        Dim pathprg As String = IO.Path.Combine(dirpro, nome)
        Return App.ProcessoAttivo(nomeprg, pathprg)
    End Function


#Region " Definizione di costanti "

    ''' <summary>
    ''' Kinds of node constraint. SchedaVincolo.Tipo maps the one-letter code in slot 3 of a card to
    ''' these values, and NomeTipoVincolo gives their display names. NonDefinito (0) is what a card
    ''' with an unrecognised code reports.
    ''' </summary>
    <Serializable()> _
    Public Enum TipoVincolo
        NonDefinito = 0
        NodoLibero = 1
        Incastro = 2
        CernieraSferica = 3
        CarrelloVerticale = 4
        BloccoOrizzontale = 5
        Plinto = 6
        Palo = 7
        Generico = 8
        Pilastro = 9
        Muro = 10
    End Enum

    ''' <summary>
    ''' Returns the display name for a constraint kind. NonDefinito, and any integer outside the
    ''' declared values, falls to Case Else and yields "Altro".
    ''' </summary>
    Public Function NomeTipoVincolo(tv As TipoVincolo) As String
        Select Case tv
            Case TipoVincolo.NodoLibero
                Return "Nodo libero"
            Case TipoVincolo.Incastro
                Return "Incastro"
            Case TipoVincolo.CernieraSferica
                Return "Cerniera sferica"
            Case TipoVincolo.CarrelloVerticale
                Return "Carrello verticale"
            Case TipoVincolo.BloccoOrizzontale
                Return "Blocco orizzontale"
            Case TipoVincolo.Plinto
                Return "Plinto"
            Case TipoVincolo.Palo
                Return "Palo"
            Case TipoVincolo.Generico
                Return "Generico"
            Case TipoVincolo.Pilastro
                Return "Pilastro"
            Case TipoVincolo.Muro
                Return "Muro"
            Case Else
                Return "Altro"
        End Select
    End Function

    ''' <summary>
    ''' Reference system for shell loads. Globale, Locale and Proiettato match the codes 1, 2 and 3
    ''' in the CAR_GUSC file, but the reader and writer map them with explicit cases rather than by
    ''' casting the number.
    ''' </summary>
    <Serializable()> _
    Public Enum TipoRiferimentoCarichi
        NonDefinito = 0
        Globale = 1
        Locale = 2
        Proiettato = 3
    End Enum

    ''' <summary>
    ''' Load direction axis. X, Y and Z match the codes 1, 2 and 3 in the CAR_GUSC file, and like
    ''' the reference system they are mapped with explicit cases.
    ''' </summary>
    <Serializable()> _
    Public Enum IndiceAsseCarichi
        NonDefinito = 0
        X = 1
        Y = 2
        Z = 3
    End Enum

    ''' <summary>
    ''' Kind of shell load. In the CAR_GUSC file these are written as FD, TE and LV, and NonDefinito
    ''' is written as FD.
    ''' </summary>
    <Serializable()> _
    Public Enum TipoCaricoGusci
        NonDefinito = 0
        Distribuito = 1
        Termico = 2
        LinearmenteVariabile = 3
    End Enum

#End Region

#Region " Lettura e scrittura file di testo "

    ''' <summary>
    ''' User data filled from DatiUtente.ini by LeggiDatiUtente. Each field starts as an empty
    ''' string, so a value never read from the file shows up as an empty string.
    ''' </summary>
    <Serializable()> _
    Public Class DatiUtente
        Private m_nome_utente As String
        Private m_email_utente As String
        Private m_smtp As String
        Private m_idchiave As String

        Public Sub New()
            m_nome_utente = String.Empty
            m_email_utente = String.Empty
            m_smtp = String.Empty
            m_idchiave = String.Empty
        End Sub

        Public Property NomeUtente As String
            Get
                Return m_nome_utente
            End Get
            Set(value As String)
                m_nome_utente = value
            End Set
        End Property

        Public Property EMailUtente As String
            Get
                Return m_email_utente
            End Get
            Set(value As String)
                m_email_utente = value
            End Set
        End Property

        Public Property SmtpServer As String
            Get
                Return m_smtp
            End Get
            Set(value As String)
                m_smtp = value
            End Set
        End Property

        Public Property IdChiave As String
            Get
                Return m_idchiave
            End Get
            Set(value As String)
                m_idchiave = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Fills the unit conventions in con from the work directory's parametrilavoro file, one key
    ''' per unit family. Each family's token is found with its own pass over the file. A recognised
    ''' token sets that family's index on con. A missing key (reported as an error) or an
    ''' unrecognised token leaves the existing index as it was.
    ''' </summary>
    Public Sub LeggiParametriLavoro(con As UMisConvenzioni, ByVal dirlav As String, ByVal titprg As String, ByVal messaggi As IMsgAscoltatore)
        Dim param As String = String.Empty
        ' param is reused for every family; the lookup clears it before each search, so a failed
        ' lookup never carries the previous family's token into the next Select.
        If LeggiParametriLavoro("lunghezze", param, dirlav, titprg, messaggi) Then
            Select Case param
                Case "cm" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze) = 0
                Case "m" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze) = 1
                Case "mm" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Lunghezze) = 2
            End Select
        End If
        If LeggiParametriLavoro("forze", param, dirlav, titprg, messaggi) Then
            Select Case param
                ' The indexes are positions in UMisConvenzioni's own lists and do not follow the
                ' order of the cases: "N" gives 2 while "kN" gives 1. Read them against those
                ' lists before changing any.
                Case "daN" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Forze) = 0
                Case "N" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Forze) = 2
                Case "kN" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Forze) = 1
                Case "kgf" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Forze) = 5
                Case "tf" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Forze) = 4
            End Select
        End If
        If LeggiParametriLavoro("coppie_momenti", param, dirlav, titprg, messaggi) Then
            Select Case param
                Case "daNcm" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CoppieEMomenti) = 0
                Case "daNm" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CoppieEMomenti) = 1
                Case "Nm" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CoppieEMomenti) = 2
                Case "kNm" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CoppieEMomenti) = 3
                Case "kgfm" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CoppieEMomenti) = 5
                Case "tm" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CoppieEMomenti) = 6
            End Select
        End If
        If LeggiParametriLavoro("carichi_lineari", param, dirlav, titprg, messaggi) Then
            Select Case param
                ' Tokens must match exactly, digits included; "daN8cm" and "daN8m" are distinct
                ' entries with indexes 0 and 1.
                Case "daN8cm" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiLineari) = 0
                Case "daN8m" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiLineari) = 1
                Case "N8m" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiLineari) = 3
                Case "kN8m" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiLineari) = 2
                Case "tf8m" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiLineari) = 6
                Case "kgf8m" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiLineari) = 5
            End Select
        End If
        If LeggiParametriLavoro("carichi_superficie", param, dirlav, titprg, messaggi) Then
            Select Case param
                Case "daN8cm2" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiDiSuperficie) = 0
                Case "daN8m2" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiDiSuperficie) = 3
                Case "N8m2" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiDiSuperficie) = 8
                Case "kN8m2" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiDiSuperficie) = 7
                Case "tf8m2" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiDiSuperficie) = 11
                Case "kgf8m2" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CarichiDiSuperficie) = 13
            End Select
        End If
        ' Specific weights and Winkler coefficients use identical token-to-index tables, so the
        ' same token gives the same index in both families.
        If LeggiParametriLavoro("pesi_specifici", param, dirlav, titprg, messaggi) Then
            Select Case param
                Case "daN8cm3" : con.IndiceTipologia(UMisConvenzioni.Tipologia.PesiDiVolume) = 0
                Case "daN8m3" : con.IndiceTipologia(UMisConvenzioni.Tipologia.PesiDiVolume) = 3
                Case "N8m3" : con.IndiceTipologia(UMisConvenzioni.Tipologia.PesiDiVolume) = 2
                Case "kN8m3" : con.IndiceTipologia(UMisConvenzioni.Tipologia.PesiDiVolume) = 1
                Case "kgf8m3" : con.IndiceTipologia(UMisConvenzioni.Tipologia.PesiDiVolume) = 5
                Case "tf8m3" : con.IndiceTipologia(UMisConvenzioni.Tipologia.PesiDiVolume) = 4
            End Select
        End If
        If LeggiParametriLavoro("coeff_winkler", param, dirlav, titprg, messaggi) Then
            Select Case param
                Case "daN8cm3" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CoefficientiDiWinkler) = 0
                Case "daN8m3" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CoefficientiDiWinkler) = 3
                Case "N8m3" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CoefficientiDiWinkler) = 2
                Case "kN8m3" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CoefficientiDiWinkler) = 1
                Case "kgf8m3" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CoefficientiDiWinkler) = 5
                Case "tf8m3" : con.IndiceTipologia(UMisConvenzioni.Tipologia.CoefficientiDiWinkler) = 4
            End Select
        End If
        ' Stress units jump to indexes such as 12 for "kgf8cm2" and 7 for "kPa"; the gaps are
        ' positions not listed here, which therefore cannot be chosen through this file.
        If LeggiParametriLavoro("tensioni", param, dirlav, titprg, messaggi) Then
            Select Case param
                Case "daN8cm2" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni) = 0
                Case "daN8mm2" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni) = 2
                Case "N8mm2" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni) = 4
                Case "kgf8cm2" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni) = 12
                Case "kPa" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni) = 7
                Case "MPa" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Tensioni) = 6
            End Select
        End If
        If LeggiParametriLavoro("superfici", param, dirlav, titprg, messaggi) Then
            Select Case param
                Case "cm2" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Superfici) = 0
                Case "m2" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Superfici) = 1
            End Select
        End If
        If LeggiParametriLavoro("volumi", param, dirlav, titprg, messaggi) Then
            Select Case param
                Case "cm3" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Volumi) = 0
                Case "m3" : con.IndiceTipologia(UMisConvenzioni.Tipologia.Volumi) = 1
            End Select
        End If
        If LeggiParametriLavoro("aree_ferri", param, dirlav, titprg, messaggi) Then
            Select Case param
                Case "cm2" : con.IndiceTipologia(UMisConvenzioni.Tipologia.AreeFerri) = 0
                Case "mm2" : con.IndiceTipologia(UMisConvenzioni.Tipologia.AreeFerri) = 2
            End Select
        End If
        If LeggiParametriLavoro("dati_sezioni", param, dirlav, titprg, messaggi) Then
            Select Case param
                Case "cm" : con.IndiceTipologia(UMisConvenzioni.Tipologia.DatiSezioni) = 0
                Case "m" : con.IndiceTipologia(UMisConvenzioni.Tipologia.DatiSezioni) = 1
                Case "mm" : con.IndiceTipologia(UMisConvenzioni.Tipologia.DatiSezioni) = 2
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Looks up one key in dirlav's parametrilavoro file, whose lines have the form value [key].
    ''' The first "[" on a line opens the key and the first "]" after it closes it. The key is
    ''' trimmed and compared case-insensitively, and the value is the trimmed text before "[". For
    ''' the line "  kN  [ Forze ]" and cosa "forze", dato becomes "kN" and the result is True. Lines
    ''' without "[" are skipped.
    ''' </summary>
    Private Function LeggiParametriLavoro(ByVal cosa As String, ByRef dato As String, ByVal dirlav As String, ByVal titprg As String, ByVal messaggi As IMsgAscoltatore) As Boolean
        Dim nomefl As String = dirlav & IO.Path.DirectorySeparatorChar & "parametrilavoro"
        Dim sr As IO.StreamReader = Nothing
        Dim line As String
        Dim i, k As Integer
        ' dato is cleared before the file is opened, so every False result, including one caused
        ' by an exception, leaves it empty.
        dato = String.Empty
        Try
            sr = IO.File.OpenText(nomefl)
            Do Until sr.EndOfStream()
                line = sr.ReadLine()
                i = line.IndexOf("["c)
                If i > -1 Then
                    ' The search starts at i, which holds "[", so any "]" found lies beyond it and
                    ' only a missing "]" (-1) fails the next test. An empty "[]" passes and
                    ' matches only a blank key.
                    k = line.IndexOf("]"c, i)
                    If k > i Then
                        ' Both sides are trimmed and lowered, so "[ Lunghezze ]" matches cosa
                        ' "lunghezze"; the first matching line wins and a later duplicate is never
                        ' seen.
                        If line.Substring(i + 1, k - i - 1).Trim().ToLower() = cosa.Trim().ToLower() Then
                            dato = line.Substring(0, i).Trim()
                            ' The reader is closed on each exit path by hand; the early return
                            ' here, the end of the loop and the handler below each call Close.
                            sr.Close()
                            Return True
                        End If
                    End If
                End If
            Loop
            sr.Close()
            ' Reaching this point means the whole file was read without a match, which is reported
            ' as an error naming the key and the file.
            If messaggi IsNot Nothing Then messaggi.Messaggio(String.Format("Non trovato il parametro <{0}> nel file {1}", cosa, nomefl), titprg, Msg.TipoMessaggio.Errore)
        Catch ex As Exception
            If messaggi IsNot Nothing Then messaggi.Messaggio(ex.Message, titprg, Msg.TipoMessaggio.Errore)
            If sr IsNot Nothing Then sr.Close()
        End Try
        ' Nothing converted to Boolean is False, so both the not-found path and the exception path
        ' return False.
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first line of release.txt in dirimp that parses as a number under the invariant
    ''' culture, so "." is the decimal separator: a text line followed by "2.5" returns 2.5. The
    ''' default number style also accepts "," as a thousands separator, so "1,25" reads as 125. If
    ''' no line parses, or the file cannot be read, an error is reported and 0 is returned.
    ''' </summary>
    Public Function LeggiVersionePrinera(ByVal dirimp As String, ByVal titprg As String, ByVal messaggi As IMsgAscoltatore) As Double
        Dim nomefl As String = dirimp & IO.Path.DirectorySeparatorChar & "release.txt"
        Dim sr As IO.StreamReader = Nothing
        Dim line As String
        Dim ver As Double
        Try
            sr = IO.File.OpenText(nomefl)
            Do Until sr.EndOfStream()
                line = sr.ReadLine()
                ' The inner Try turns a parse failure, including one on an empty line, into a move
                ' to the next line, with no message.
                Try
                    ver = Double.Parse(line, Globalization.CultureInfo.InvariantCulture)
                    sr.Close()
                    Return ver
                Catch ex1 As Exception

                End Try
            Loop
            sr.Close()
            If messaggi IsNot Nothing Then messaggi.Messaggio("Impossibile determinare la versione attuale.", titprg, Msg.TipoMessaggio.Errore)
        Catch ex As Exception
            If messaggi IsNot Nothing Then messaggi.Messaggio(ex.Message, titprg, Msg.TipoMessaggio.Errore)
            If sr IsNot Nothing Then sr.Close()
        End Try
        ' Nothing as Double is 0, the value callers get when no version was found.
        Return Nothing
    End Function

    ''' <summary>
    ''' Fills dut from DatiUtente.ini in dirimp. The four properties are cleared first, so a key
    ''' that is missing or unreadable leaves an empty string rather than a value from an earlier
    ''' call. Each missing key is also reported as an error.
    ''' </summary>
    Public Sub LeggiDatiUtente(dut As DatiUtente, ByVal dirimp As String, ByVal titprg As String, ByVal messaggi As IMsgAscoltatore)
        Dim user As String = String.Empty
        dut.NomeUtente = String.Empty
        dut.EMailUtente = String.Empty
        dut.SmtpServer = String.Empty
        dut.IdChiave = String.Empty
        If LeggiDatiUtente("nome_utente", user, dirimp, titprg, messaggi) Then
            dut.NomeUtente = user
        End If
        If LeggiDatiUtente("email_utente", user, dirimp, titprg, messaggi) Then
            dut.EMailUtente = user
        End If
        If LeggiDatiUtente("smtp", user, dirimp, titprg, messaggi) Then
            dut.SmtpServer = user
        End If
        If LeggiDatiUtente("idchiave", user, dirimp, titprg, messaggi) Then
            dut.IdChiave = user
        End If
    End Sub

    ''' <summary>
    ''' Looks up one key in a key = value file. The line is split at its first "=", the key is
    ''' trimmed and compared case-insensitively, and everything after that "=" is trimmed and
    ''' returned, so a value may itself contain "=": "idchiave = a=b" gives "a=b". Lines without "="
    ''' are skipped and the first matching line wins. The result is False, with dato empty, when the
    ''' key is absent or the file cannot be read.
    ''' </summary>
    Friend Function LeggiDatiUtente(ByVal cosa As String, ByRef dato As String, ByVal dirimp As String, ByVal titprg As String, ByVal messaggi As IMsgAscoltatore) As Boolean
        Dim nomefl As String = dirimp & IO.Path.DirectorySeparatorChar & "DatiUtente.ini"
        Dim sr As IO.StreamReader = Nothing
        Dim line As String
        Dim i As Integer
        dato = String.Empty
        Try
            sr = IO.File.OpenText(nomefl)
            Do Until sr.EndOfStream()
                line = sr.ReadLine()
                i = line.IndexOf("="c)
                If i > -1 Then
                    If line.Substring(0, i).Trim().ToLower() = cosa.Trim().ToLower() Then
                        dato = line.Substring(i + 1).Trim()
                        sr.Close()
                        Return True
                    End If
                End If
            Loop
            sr.Close()
            If messaggi IsNot Nothing Then messaggi.Messaggio(String.Format("Non trovato il parametro <{0}> nel file {1}", cosa, nomefl), titprg, Msg.TipoMessaggio.Errore)
        Catch ex As Exception
            If messaggi IsNot Nothing Then messaggi.Messaggio(ex.Message, titprg, Msg.TipoMessaggio.Errore)
            If sr IsNot Nothing Then sr.Close()
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Material data for the NTC08 path: concrete, reinforcing-bar steel, and structural steel for
    ''' open and for hollow sections. Each field starts as a new instance. LeggiPropMateriali
    ''' assigns members through these getters, which VB allows only on reference types, so the
    ''' reader edits the very instances held here.
    ''' </summary>
    <Serializable()> _
    Public Class PropMaterialiNTC08
        Private m_cls_ca As New NorNTC14gen08.DatiCls
        Private m_acc_ca As New NorNTC14gen08.DatiBar
        Private m_acc_pa As New NorNTC14gen08.DatiAcc
        Private m_acc_pc As New NorNTC14gen08.DatiAcc

        Public Property CaCls As NorNTC14gen08.DatiCls
            Get
                Return m_cls_ca
            End Get
            Set(value As NorNTC14gen08.DatiCls)
                m_cls_ca = value
            End Set
        End Property

        Public Property CaAcciaio As NorNTC14gen08.DatiBar
            Get
                Return m_acc_ca
            End Get
            Set(value As NorNTC14gen08.DatiBar)
                m_acc_ca = value
            End Set
        End Property

        Public Property AcciaioSezAperta As NorNTC14gen08.DatiAcc
            Get
                Return m_acc_pa
            End Get
            Set(value As NorNTC14gen08.DatiAcc)
                m_acc_pa = value
            End Set
        End Property

        Public Property AcciaioSezCava As NorNTC14gen08.DatiAcc
            Get
                Return m_acc_pc
            End Get
            Set(value As NorNTC14gen08.DatiAcc)
                m_acc_pc = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Fills prmat from the bracket-keyed file nfile, with one pass over the file per key. Each
    ''' material's class is first set to Personalizzato, and a recognised class name replaces it. If
    ''' the class is still Personalizzato afterwards, the custom strength and strain keys are read;
    ''' otherwise only the ValoreCalcolato key is read. Numbers go through Double.TryParse without a
    ''' culture, so they follow the current culture's decimal separator. A value that does not parse
    ''' leaves the property unchanged.
    ''' </summary>
    Public Sub LeggiPropMateriali(prmat As PropMaterialiNTC08, nfile As String, ByVal titprg As String, ByVal messaggi As IMsgAscoltatore)
        Dim par As String = String.Empty
        Dim val As Double = 0.0R
        ' Setting Personalizzato before the lookup means a missing CLS_Classe key, or a name not
        ' listed below, leads to the custom-concrete branch.
        prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.Personalizzato
        If LeggiPropMateriali("CLS_Classe", par, nfile, titprg, messaggi) Then
            Select Case par
                Case "C8/10" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_8_10
                Case "C12/15" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_12_15
                Case "C16/20" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_16_20
                Case "C20/25" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_20_25
                Case "C25/30" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_25_30
                Case "C28/35" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_28_35
                Case "C32/40" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_32_40
                Case "C35/45" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_35_45
                Case "C40/50" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_40_50
                Case "C45/55" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_45_55
                Case "C50/60" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_50_60
                Case "C55/67" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_55_67
                Case "C60/75" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_60_75
                Case "C70/85" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_70_85
                Case "C80/95" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_80_95
                Case "C90/105" : prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.C_90_105
            End Select
        End If
        ' The partial safety factor is read whatever the class, before the branch on
        ' Personalizzato.
        If LeggiPropMateriali("CLS_Coefficiente_GammaC", par, nfile, titprg, messaggi) Then
            If Double.TryParse(par, val) Then prmat.CaCls.Gammac = val
        End If
        ' With a custom class every custom key is looked up, and each one that is missing produces
        ' its own error message.
        If prmat.CaCls.Classe = NorNTC14gen08.ClasseCLS.Personalizzato Then
            If LeggiPropMateriali("ALTRA_CLS_Descrizione_classe", par, nfile, titprg, messaggi) Then
                prmat.CaCls.Nome = par
            End If
            If LeggiPropMateriali("ALTRA_CLS_fck", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaCls.Fck = val
            End If
            If LeggiPropMateriali("ALTRA_CLS_AlfaCC", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaCls.Alfacc = val
            End If
            If LeggiPropMateriali("ALTRA_CLS_Deformazione_Ec2", par, nfile, titprg, messaggi) Then
                ' Strains are scaled by 100 as they are read, so 0.0035 in the file is stored as
                ' 0.35.
                If Double.TryParse(par, val) Then prmat.CaCls.Epsc2 = val * 100.0R
            End If
            If LeggiPropMateriali("ALTRA_CLS_Deformazione_Ecu", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaCls.Epscu = val * 100.0R
            End If
        Else
            ' A listed class takes its other properties from NorNTC14gen08 itself; only Alfacc is
            ' overridden from the file.
            If LeggiPropMateriali("ValoreCalcolato_CLS_Alfacc", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaCls.Alfacc = val
            End If
        End If
        ' Same pattern for bar steel: start from Personalizzato, switch to B450A or B450C on an
        ' exact match, and read the custom keys otherwise.
        prmat.CaAcciaio.Classe = NorNTC14gen08.ClasseBar.Personalizzato
        If LeggiPropMateriali("ACC_CA_Tipo", par, nfile, titprg, messaggi) Then
            Select Case par
                Case "B450A" : prmat.CaAcciaio.Classe = NorNTC14gen08.ClasseBar.B450A
                Case "B450C" : prmat.CaAcciaio.Classe = NorNTC14gen08.ClasseBar.B450C
            End Select
        End If
        If LeggiPropMateriali("ACC_CA_Coefficiente_GammaS", par, nfile, titprg, messaggi) Then
            If Double.TryParse(par, val) Then prmat.CaAcciaio.Gammas = val
        End If
        If prmat.CaAcciaio.Classe = NorNTC14gen08.ClasseBar.Personalizzato Then
            If LeggiPropMateriali("ALTRO_ACC_CA_Descrizione", par, nfile, titprg, messaggi) Then
                prmat.CaAcciaio.Nome = par
            End If
            If LeggiPropMateriali("ALTRO_ACC_CA_fyk", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaAcciaio.Fyk = val
            End If
            If LeggiPropMateriali("ALTRO_ACC_CA_k", par, nfile, titprg, messaggi) Then
                ' The file's k value is stored as FtFyk.
                If Double.TryParse(par, val) Then prmat.CaAcciaio.FtFyk = val
            End If
            If LeggiPropMateriali("ALTRO_ACC_CA_Deformazione_Euk", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaAcciaio.Epsuk = val * 100.0R
            End If
            If LeggiPropMateriali("ALTRO_ACC_CA_ModuloDiElasticita_E", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaAcciaio.Es = val
            End If
        Else
            ' For a listed bar class only the elastic modulus comes from the file.
            If LeggiPropMateriali("ValoreCalcolato_ACC_CA_Es", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaAcciaio.Es = val
            End If
        End If
        ' Open-section steel uses key ACC_CARP_1_Tipo and the EN 10025 grade names. Hollow-section
        ' steel below uses ACC_CARP_2_Tipo and the EN 10210 and EN 10219 names. A name must match
        ' a case text exactly, spaces and parentheses included, or the class stays Personalizzato.
        prmat.AcciaioSezAperta.Classe = NorNTC14gen08.ClasseAcc.Personalizzato
        If LeggiPropMateriali("ACC_CARP_1_Tipo", par, nfile, titprg, messaggi) Then
            Select Case par
                Case "S 235 (Fe 360)" : prmat.AcciaioSezAperta.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10025_2_S235
                Case "S 275 (Fe 430)" : prmat.AcciaioSezAperta.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10025_2_S275
                Case "S 355 (Fe 510)" : prmat.AcciaioSezAperta.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10025_2_S355
                Case "S 450" : prmat.AcciaioSezAperta.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10025_2_S450
                Case "S 275 N/NL" : prmat.AcciaioSezAperta.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10025_3_S275NNL
                Case "S 355 N/NL" : prmat.AcciaioSezAperta.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10025_3_S355NNL
                Case "S 420 N/NL" : prmat.AcciaioSezAperta.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10025_3_S420NNL
                Case "S 460 N/NL" : prmat.AcciaioSezAperta.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10025_3_S460NNL
                Case "S 275 M/ML" : prmat.AcciaioSezAperta.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10025_4_S275MML
                Case "S 355 M/ML" : prmat.AcciaioSezAperta.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10025_4_S355MML
                Case "S 420 M/ML" : prmat.AcciaioSezAperta.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10025_4_S420MML
                Case "S 460 M/ML" : prmat.AcciaioSezAperta.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10025_4_S460MML
                Case "S 235 W" : prmat.AcciaioSezAperta.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10025_5_S235W
                Case "S 355 W" : prmat.AcciaioSezAperta.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10025_5_S355W
            End Select
        End If
        ' The hollow-section names differ from the open-section ones by the H and (F) markers, so
        ' the same text never selects a grade in both lists.
        prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.Personalizzato
        If LeggiPropMateriali("ACC_CARP_2_Tipo", par, nfile, titprg, messaggi) Then
            Select Case par
                Case "S 235 H (Fe 360)" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10210_1_S235H
                Case "S 275 H (Fe 430)" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10210_1_S275H
                Case "S 355 H (Fe 510)" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10210_1_S355H
                Case "S 275 NH/NHL" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10210_1_S275NHNLH
                Case "S 355 NH/NHL" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10210_1_S355NHNLH
                Case "S 420 NH/NHL" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10210_1_S420NHNLH
                Case "S 460 NH/NHL" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10210_1_S460NHNLH
                Case "S 235 H (F) (Fe 360)" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10219_1_S235H
                Case "S 275 H (F) (Fe 430)" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10219_1_S275H
                Case "S 355 H (F) (Fe 510)" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10219_1_S355H
                Case "S 275 NH/NHL (F)" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10219_1_S275NHNLH
                Case "S 355 NH/NHL (F)" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10219_1_S355NHNLH
                Case "S 275 MH/MHL (F)" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10219_1_S275MHMLH
                Case "S 355 MH/MHL (F)" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10219_1_S355MHMLH
                Case "S 420 MH/MHL (F)" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10219_1_S420MHMLH
                Case "S 460 MH/MHL (F)" : prmat.AcciaioSezCava.Classe = NorNTC14gen08.ClasseAcc.UNI_EN_10219_1_S460MHMLH
            End Select
        End If
        ' The elastic modulus and the four safety factors are shared: one key sets the same value
        ' on both the open-section and the hollow-section steel.
        If LeggiPropMateriali("ACC_CARP_ModuloDiElasticita_E", par, nfile, titprg, messaggi) Then
            If Double.TryParse(par, val) Then
                prmat.AcciaioSezAperta.E = val
                prmat.AcciaioSezCava.E = val
            End If
        End If
        ' Key numbers run one above the property suffixes: "GammaM 1" sets GammaM0 and "GammaM 4"
        ' sets GammaM3. The space before the digit is part of the key.
        If LeggiPropMateriali("ACC_CARP_Coefficiente_GammaM 1", par, nfile, titprg, messaggi) Then
            If Double.TryParse(par, val) Then
                prmat.AcciaioSezAperta.GammaM0 = val
                prmat.AcciaioSezCava.GammaM0 = val
            End If
        End If
        If LeggiPropMateriali("ACC_CARP_Coefficiente_GammaM 2", par, nfile, titprg, messaggi) Then
            If Double.TryParse(par, val) Then
                prmat.AcciaioSezAperta.GammaM1 = val
                prmat.AcciaioSezCava.GammaM1 = val
            End If
        End If
        If LeggiPropMateriali("ACC_CARP_Coefficiente_GammaM 3", par, nfile, titprg, messaggi) Then
            If Double.TryParse(par, val) Then
                prmat.AcciaioSezAperta.GammaM2 = val
                prmat.AcciaioSezCava.GammaM2 = val
            End If
        End If
        If LeggiPropMateriali("ACC_CARP_Coefficiente_GammaM 4", par, nfile, titprg, messaggi) Then
            If Double.TryParse(par, val) Then
                prmat.AcciaioSezAperta.GammaM3 = val
                prmat.AcciaioSezCava.GammaM3 = val
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same layout as PropMaterialiNTC08, but built on the NorNTC17gen18 types, whose members the
    ''' NTC18 reader edits in place.
    ''' </summary>
    <Serializable()> _
    Public Class PropMaterialiNTC18
        Private m_cls_ca As New NorNTC17gen18.DatiCls
        Private m_acc_ca As New NorNTC17gen18.DatiBar
        Private m_acc_pa As New NorNTC17gen18.DatiAcc
        Private m_acc_pc As New NorNTC17gen18.DatiAcc

        Public Property CaCls As NorNTC17gen18.DatiCls
            Get
                Return m_cls_ca
            End Get
            Set(value As NorNTC17gen18.DatiCls)
                m_cls_ca = value
            End Set
        End Property

        Public Property CaAcciaio As NorNTC17gen18.DatiBar
            Get
                Return m_acc_ca
            End Get
            Set(value As NorNTC17gen18.DatiBar)
                m_acc_ca = value
            End Set
        End Property

        Public Property AcciaioSezAperta As NorNTC17gen18.DatiAcc
            Get
                Return m_acc_pa
            End Get
            Set(value As NorNTC17gen18.DatiAcc)
                m_acc_pa = value
            End Set
        End Property

        Public Property AcciaioSezCava As NorNTC17gen18.DatiAcc
            Get
                Return m_acc_pc
            End Get
            Set(value As NorNTC17gen18.DatiAcc)
                m_acc_pc = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Follows the same keys and steps as the NTC08 overload with the NorNTC17gen18 enumerations.
    ''' The concrete list also accepts C30/37.
    ''' </summary>
    Public Sub LeggiPropMateriali(prmat As PropMaterialiNTC18, nfile As String, ByVal titprg As String, ByVal messaggi As IMsgAscoltatore)
        Dim par As String = String.Empty
        Dim val As Double = 0.0R
        prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.Personalizzato
        If LeggiPropMateriali("CLS_Classe", par, nfile, titprg, messaggi) Then
            Select Case par
                Case "C8/10" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_8_10
                Case "C12/15" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_12_15
                Case "C16/20" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_16_20
                Case "C20/25" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_20_25
                Case "C25/30" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_25_30
                Case "C28/35" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_28_35
                Case "C30/37" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_30_37
                Case "C32/40" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_32_40
                Case "C35/45" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_35_45
                Case "C40/50" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_40_50
                Case "C45/55" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_45_55
                Case "C50/60" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_50_60
                Case "C55/67" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_55_67
                Case "C60/75" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_60_75
                Case "C70/85" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_70_85
                Case "C80/95" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_80_95
                Case "C90/105" : prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.C_90_105
            End Select
        End If
        If LeggiPropMateriali("CLS_Coefficiente_GammaC", par, nfile, titprg, messaggi) Then
            If Double.TryParse(par, val) Then prmat.CaCls.Gammac = val
        End If
        If prmat.CaCls.Classe = NorNTC17gen18.ClasseCLS.Personalizzato Then
            If LeggiPropMateriali("ALTRA_CLS_Descrizione_classe", par, nfile, titprg, messaggi) Then
                prmat.CaCls.Nome = par
            End If
            If LeggiPropMateriali("ALTRA_CLS_fck", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaCls.Fck = val
            End If
            If LeggiPropMateriali("ALTRA_CLS_AlfaCC", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaCls.Alfacc = val
            End If
            ' As in the NTC08 reader, strains are scaled by 100 as they are read.
            If LeggiPropMateriali("ALTRA_CLS_Deformazione_Ec2", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaCls.Epsc2 = val * 100.0R
            End If
            If LeggiPropMateriali("ALTRA_CLS_Deformazione_Ecu", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaCls.Epscu = val * 100.0R
            End If
        Else
            If LeggiPropMateriali("ValoreCalcolato_CLS_Alfacc", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaCls.Alfacc = val
            End If
        End If
        prmat.CaAcciaio.Classe = NorNTC17gen18.ClasseBar.Personalizzato
        If LeggiPropMateriali("ACC_CA_Tipo", par, nfile, titprg, messaggi) Then
            Select Case par
                Case "B450A" : prmat.CaAcciaio.Classe = NorNTC17gen18.ClasseBar.B450A
                Case "B450C" : prmat.CaAcciaio.Classe = NorNTC17gen18.ClasseBar.B450C
            End Select
        End If
        If LeggiPropMateriali("ACC_CA_Coefficiente_GammaS", par, nfile, titprg, messaggi) Then
            If Double.TryParse(par, val) Then prmat.CaAcciaio.Gammas = val
        End If
        If prmat.CaAcciaio.Classe = NorNTC17gen18.ClasseBar.Personalizzato Then
            If LeggiPropMateriali("ALTRO_ACC_CA_Descrizione", par, nfile, titprg, messaggi) Then
                prmat.CaAcciaio.Nome = par
            End If
            If LeggiPropMateriali("ALTRO_ACC_CA_fyk", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaAcciaio.Fyk = val
            End If
            If LeggiPropMateriali("ALTRO_ACC_CA_k", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaAcciaio.FtFyk = val
            End If
            If LeggiPropMateriali("ALTRO_ACC_CA_Deformazione_Euk", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaAcciaio.Epsuk = val * 100.0R
            End If
            If LeggiPropMateriali("ALTRO_ACC_CA_ModuloDiElasticita_E", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaAcciaio.Es = val
            End If
        Else
            If LeggiPropMateriali("ValoreCalcolato_ACC_CA_Es", par, nfile, titprg, messaggi) Then
                If Double.TryParse(par, val) Then prmat.CaAcciaio.Es = val
            End If
        End If
        prmat.AcciaioSezAperta.Classe = NorNTC17gen18.ClasseAcc.Personalizzato
        If LeggiPropMateriali("ACC_CARP_1_Tipo", par, nfile, titprg, messaggi) Then
            Select Case par
                Case "S 235 (Fe 360)" : prmat.AcciaioSezAperta.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10025_2_S235
                Case "S 275 (Fe 430)" : prmat.AcciaioSezAperta.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10025_2_S275
                Case "S 355 (Fe 510)" : prmat.AcciaioSezAperta.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10025_2_S355
                Case "S 450" : prmat.AcciaioSezAperta.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10025_2_S450
                Case "S 275 N/NL" : prmat.AcciaioSezAperta.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10025_3_S275NNL
                Case "S 355 N/NL" : prmat.AcciaioSezAperta.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10025_3_S355NNL
                Case "S 420 N/NL" : prmat.AcciaioSezAperta.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10025_3_S420NNL
                Case "S 460 N/NL" : prmat.AcciaioSezAperta.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10025_3_S460NNL
                Case "S 275 M/ML" : prmat.AcciaioSezAperta.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10025_4_S275MML
                Case "S 355 M/ML" : prmat.AcciaioSezAperta.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10025_4_S355MML
                Case "S 420 M/ML" : prmat.AcciaioSezAperta.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10025_4_S420MML
                Case "S 460 M/ML" : prmat.AcciaioSezAperta.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10025_4_S460MML
                Case "S 235 W" : prmat.AcciaioSezAperta.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10025_5_S235W
                Case "S 355 W" : prmat.AcciaioSezAperta.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10025_5_S355W
            End Select
        End If
        prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.Personalizzato
        If LeggiPropMateriali("ACC_CARP_2_Tipo", par, nfile, titprg, messaggi) Then
            Select Case par
                Case "S 235 H (Fe 360)" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10210_1_S235H
                Case "S 275 H (Fe 430)" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10210_1_S275H
                Case "S 355 H (Fe 510)" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10210_1_S355H
                Case "S 275 NH/NHL" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10210_1_S275NHNLH
                Case "S 355 NH/NHL" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10210_1_S355NHNLH
                Case "S 420 NH/NHL" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10210_1_S420NHNLH
                Case "S 460 NH/NHL" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10210_1_S460NHNLH
                Case "S 235 H (F) (Fe 360)" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10219_1_S235H
                Case "S 275 H (F) (Fe 430)" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10219_1_S275H
                Case "S 355 H (F) (Fe 510)" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10219_1_S355H
                Case "S 275 NH/NHL (F)" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10219_1_S275NHNLH
                Case "S 355 NH/NHL (F)" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10219_1_S355NHNLH
                Case "S 275 MH/MHL (F)" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10219_1_S275MHMLH
                Case "S 355 MH/MHL (F)" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10219_1_S355MHMLH
                Case "S 420 MH/MHL (F)" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10219_1_S420MHMLH
                Case "S 460 MH/MHL (F)" : prmat.AcciaioSezCava.Classe = NorNTC17gen18.ClasseAcc.UNI_EN_10219_1_S460MHMLH
            End Select
        End If
        If LeggiPropMateriali("ACC_CARP_ModuloDiElasticita_E", par, nfile, titprg, messaggi) Then
            If Double.TryParse(par, val) Then
                prmat.AcciaioSezAperta.E = val
                prmat.AcciaioSezCava.E = val
            End If
        End If
        ' Same offset as in the NTC08 reader: "GammaM 1" sets GammaM0.
        If LeggiPropMateriali("ACC_CARP_Coefficiente_GammaM 1", par, nfile, titprg, messaggi) Then
            If Double.TryParse(par, val) Then
                prmat.AcciaioSezAperta.GammaM0 = val
                prmat.AcciaioSezCava.GammaM0 = val
            End If
        End If
        If LeggiPropMateriali("ACC_CARP_Coefficiente_GammaM 2", par, nfile, titprg, messaggi) Then
            If Double.TryParse(par, val) Then
                prmat.AcciaioSezAperta.GammaM1 = val
                prmat.AcciaioSezCava.GammaM1 = val
            End If
        End If
        If LeggiPropMateriali("ACC_CARP_Coefficiente_GammaM 3", par, nfile, titprg, messaggi) Then
            If Double.TryParse(par, val) Then
                prmat.AcciaioSezAperta.GammaM2 = val
                prmat.AcciaioSezCava.GammaM2 = val
            End If
        End If
        If LeggiPropMateriali("ACC_CARP_Coefficiente_GammaM 4", par, nfile, titprg, messaggi) Then
            If Double.TryParse(par, val) Then
                prmat.AcciaioSezAperta.GammaM3 = val
                prmat.AcciaioSezCava.GammaM3 = val
            End If
        End If
    End Sub

    ''' <summary>
    ''' Looks up one key in nfile, whose lines have the form value [key], like the parametrilavoro
    ''' lookup but with a stricter bracket test. Here "]" is searched from the character after "["
    ''' and must not follow it directly, so an empty "[]" is skipped. For "C25/30 [CLS_Classe]" and
    ''' cosa "cls_classe", dato becomes "C25/30". The file is reopened for every key.
    ''' </summary>
    Private Function LeggiPropMateriali(ByVal cosa As String, ByRef dato As String, ByVal nfile As String, ByVal titprg As String, ByVal messaggi As IMsgAscoltatore) As Boolean
        Dim sr As IO.StreamReader = Nothing
        Dim line As String
        Dim i, k As Integer
        dato = String.Empty
        Try
            sr = IO.File.OpenText(nfile)
            Do Until sr.EndOfStream()
                line = sr.ReadLine()
                i = line.IndexOf("["c)
                If i > -1 Then
                    k = line.IndexOf("]"c, i + 1)
                    If (k > -1) AndAlso (k - i > 1) Then
                        If line.Substring(i + 1, k - i - 1).Trim().ToLower() = cosa.Trim().ToLower() Then
                            dato = line.Substring(0, i).Trim()
                            sr.Close()
                            Return True
                        End If
                    End If
                End If
            Loop
            sr.Close()
            ' A missing key is reported even when the caller would carry on without it, such as
            ' the ValoreCalcolato keys.
            If messaggi IsNot Nothing Then messaggi.Messaggio(String.Format("Non trovato il parametro <{0}> nel file {1}", cosa, nfile), titprg, Msg.TipoMessaggio.Errore)
        Catch ex As Exception
            If messaggi IsNot Nothing Then messaggi.Messaggio(ex.Message, titprg, Msg.TipoMessaggio.Errore)
            If sr IsNot Nothing Then sr.Close()
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds the global parameter file iniprg_carpe.xml in dircus from defaults, discarding what
    ''' it held; RigeneraParametriFile decides the result.
    ''' </summary>
    Public Function RigeneraParametriGlobali(nomcat As String(), param As PrmParametri(), valdef As App.GeneraParametriDefault, dircus As String, _
                                     ByVal titprg As String, ByVal verprg As String, ByVal iniprg As String, ByVal messaggi As IMsgAscoltatore) As Boolean
        Dim nomefl As String
        nomefl = dircus & IO.Path.DirectorySeparatorChar & iniprg & "_carpe.xml"
        Return RigeneraParametriFile(nomcat, param, valdef, nomefl, titprg, verprg, messaggi)
    End Function

    ''' <summary>
    ''' Loads every category from iniprg_carpe.xml in dircus over the defaults and writes the merged
    ''' values back to the same file.
    ''' </summary>
    Public Function CaricaParametriGlobali(nomcat As String(), param As PrmParametri(), valdef As App.GeneraParametriDefault, dircus As String, _
                                           ByVal titprg As String, ByVal verprg As String, ByVal iniprg As String, ByVal messaggi As IMsgAscoltatore) As Boolean
        Dim nf As String
        nf = dircus & IO.Path.DirectorySeparatorChar & iniprg & "_carpe.xml"
        Return CaricaParametriFile(nomcat, param, valdef, nf, titprg, verprg, messaggi)
    End Function

    ''' <summary>
    ''' Saves only the category named cat to iniprg_carpe.xml. cat must equal an entry of nomcat
    ''' exactly, since Array.IndexOf compares strings ordinally; otherwise nothing is written and no
    ''' message is given. param must be aligned with nomcat, because the same index picks from both.
    ''' </summary>
    Public Sub AggiornaParametriGlobali(nomcat As String(), param As PrmParametri(), ByVal cat As String, dircus As String, _
                                        ByVal titprg As String, ByVal verprg As String, ByVal iniprg As String, ByVal messaggi As IMsgAscoltatore)
        Dim i As Integer
        i = Array.IndexOf(nomcat, cat)
        If i < 0 Then Exit Sub
        Dim nomefl As String
        nomefl = dircus & IO.Path.DirectorySeparatorChar & iniprg & "_carpe.xml"
        AggiornaParametriFile(nomcat(i), param(i), nomefl, titprg, verprg, messaggi)
    End Sub

    ''' <summary>
    ''' Rebuilds iniprg_local.xml in dircus from defaults and then copies it over the one in dirlav,
    ''' so both end up identical. If any category's defaults fail, the result is False and neither
    ''' file is written. Errors from File.Copy are not caught here and reach the caller.
    ''' </summary>
    Public Function RigeneraParametriLocali(nomcat As String(), param As PrmParametri(), valdef As App.GeneraParametriDefault, dircus As String, dirlav As String, _
                                            ByVal titprg As String, ByVal verprg As String, ByVal iniprg As String, ByVal messaggi As IMsgAscoltatore) As Boolean
        Dim nf1 As String
        Dim nf2 As String
        nf1 = dircus & IO.Path.DirectorySeparatorChar & iniprg & "_local.xml"
        nf2 = dirlav & IO.Path.DirectorySeparatorChar & iniprg & "_local.xml"
        If Not RigeneraParametriFile(nomcat, param, valdef, nf1, titprg, verprg, messaggi) Then Return Nothing
        IO.File.Copy(nf1, nf2, True)
        Return True
    End Function

    ''' <summary>
    ''' Loads local parameters in two stages, first the dircus copy over the defaults, which also
    ''' rewrites that file. If dirlav has no copy yet, the dircus file is copied there. Otherwise
    ''' the dirlav file is loaded; since each load restarts from the defaults, param ends up with
    ''' the dirlav values over the defaults. A False from either load returns False.
    ''' </summary>
    Public Function CaricaParametriLocali(nomcat As String(), param As PrmParametri(), valdef As App.GeneraParametriDefault, dircus As String, dirlav As String, _
                                          ByVal titprg As String, ByVal verprg As String, ByVal iniprg As String, ByVal messaggi As IMsgAscoltatore) As Boolean
        Dim nf1 As String
        Dim nf2 As String
        nf1 = dircus & IO.Path.DirectorySeparatorChar & iniprg & "_local.xml"
        nf2 = dirlav & IO.Path.DirectorySeparatorChar & iniprg & "_local.xml"
        If Not CaricaParametriFile(nomcat, param, valdef, nf1, titprg, verprg, messaggi) Then Return Nothing
        ' Copying only when the dirlav file is missing keeps an existing work-directory file, with
        ' its own values, in place.
        If Not IO.File.Exists(nf2) Then
            IO.File.Copy(nf1, nf2, True)
        Else
            If Not CaricaParametriFile(nomcat, param, valdef, nf2, titprg, verprg, messaggi) Then Return Nothing
        End If
        Return True
    End Function

    ''' <summary>
    ''' Saves one category to the dircus local file and then copies the whole file over the dirlav
    ''' one, so values that only the dirlav file held for other categories are replaced. An unknown
    ''' cat does nothing.
    ''' </summary>
    Public Sub AggiornaParametriLocali(nomcat As String(), param As PrmParametri(), ByVal cat As String, dircus As String, dirlav As String, _
                                       ByVal titprg As String, ByVal verprg As String, ByVal iniprg As String, ByVal messaggi As IMsgAscoltatore)
        Dim i As Integer
        i = Array.IndexOf(nomcat, cat)
        If i < 0 Then Exit Sub
        Dim nf1 As String
        Dim nf2 As String
        nf1 = dircus & IO.Path.DirectorySeparatorChar & iniprg & "_local.xml"
        nf2 = dirlav & IO.Path.DirectorySeparatorChar & iniprg & "_local.xml"
        AggiornaParametriFile(nomcat(i), param(i), nf1, titprg, verprg, messaggi)
        IO.File.Copy(nf1, nf2, True)
    End Sub

    ''' <summary>
    ''' Fills param in place with each category's defaults from valdef and saves them all to nf in
    ''' one call. A category whose default generator throws is reported and left as Nothing. param
    ''' must be at least as long as nomcat, and any Nothing slot, including extra slots, makes the
    ''' function return False before anything is written. A failing save is reported but still
    ''' returns True.
    ''' </summary>
    Private Function RigeneraParametriFile(ByVal nomcat As String(), ByVal param As PrmParametri(), ByVal valdef As App.GeneraParametriDefault, ByVal nf As String, _
                                     ByVal titprg As String, ByVal verprg As String, ByVal messaggi As IMsgAscoltatore) As Boolean
        For k As Integer = 0 To nomcat.Length - 1
            Try
                ' valdef is called with the category name; whatever it throws is reported as a
                ' failure to build that category's defaults.
                param(k) = valdef(nomcat(k))
            Catch ex As Exception
                If messaggi IsNot Nothing Then messaggi.Messaggio("Impossibile generare i valori predefiniti dei parametri per la categoria " & nomcat(k) & ".", titprg, Msg.TipoMessaggio.Errore)
                param(k) = Nothing
            End Try
        Next
        For k As Integer = 0 To param.Length - 1
            If param(k) Is Nothing Then Return Nothing
        Next
        Try
            App.SalvaParametri(nf, titprg, verprg, nomcat, param)
        Catch ex As Exception
            If messaggi IsNot Nothing Then messaggi.Messaggio(ex.Message, titprg, Msg.TipoMessaggio.Errore)
        End Try
        Return True
    End Function

    ''' <summary>
    ''' For each category, starts from valdef's defaults and, if nf holds that category, copies the
    ''' stored values onto them; a category absent from the file keeps its defaults. If the
    ''' generator fails but the file has the category, the loaded object is used on its own. If both
    ''' fail, the slot stays Nothing and the function returns False after the loop without saving
    ''' anything.
    ''' </summary>
    Private Function CaricaParametriFile(ByVal nomcat As String(), ByVal param As PrmParametri(), ByVal valdef As App.GeneraParametriDefault, ByVal nf As String, _
                                     ByVal titprg As String, ByVal verprg As String, ByVal messaggi As IMsgAscoltatore) As Boolean
        Dim car As PrmParametri
        For k As Integer = 0 To nomcat.Length - 1
            Try
                param(k) = valdef(nomcat(k))
            Catch ex As Exception
                If messaggi IsNot Nothing Then messaggi.Messaggio("Impossibile generare i valori predefiniti dei parametri per la categoria " & nomcat(k) & ".", titprg, Msg.TipoMessaggio.Errore)
                param(k) = Nothing
            End Try
            car = Nothing
            Try
                ' CercaParametri is asked first so that a category missing from the file gives car
                ' = Nothing instead of a load attempt; an exception from either call is reported
                ' and treated the same way.
                If App.CercaParametri(nf, titprg, verprg, nomcat(k)) Then
                    car = App.CaricaParametri(nf, titprg, verprg, nomcat(k))
                Else
                    car = Nothing
                End If
            Catch ex As Exception
                If messaggi IsNot Nothing Then messaggi.Messaggio(ex.Message, titprg, Msg.TipoMessaggio.Errore)
                car = Nothing
            End Try
            If param(k) Is Nothing Then
                If car Is Nothing Then
                    If messaggi IsNot Nothing Then messaggi.Messaggio("Errore grave nella definizione dei parametri per la categoria " & nomcat(k) & ".", titprg, Msg.TipoMessaggio.Errore)
                Else
                    param(k) = car
                End If
            Else
                ' Copia is called on the default object with the loaded one as argument, so how
                ' settings missing from the file are treated depends on PrmParametri.Copia.
                If car IsNot Nothing Then param(k).Copia(car)
            End If
        Next
        For k As Integer = 0 To param.Length - 1
            If param(k) Is Nothing Then Return Nothing
        Next
        ' Saving category by category writes back the merged values, adding any category the file
        ' lacked with its defaults. A failed save is reported and the loop goes on, and the
        ' function still returns True.
        For k As Integer = 0 To nomcat.Length - 1
            Try
                App.SalvaParametri(nf, titprg, verprg, nomcat(k), param(k))
            Catch ex As Exception
                If messaggi IsNot Nothing Then messaggi.Messaggio(ex.Message, titprg, Msg.TipoMessaggio.Errore)
            End Try
        Next
        Return True
    End Function

    ''' <summary>
    ''' Writes one category to nf through App.SalvaParametri and reports any exception instead of
    ''' passing it on.
    ''' </summary>
    Private Sub AggiornaParametriFile(ByVal nomcat As String, ByVal param As PrmParametri, ByVal nf As String, _
                                     ByVal titprg As String, ByVal verprg As String, ByVal messaggi As IMsgAscoltatore)
        Try
            App.SalvaParametri(nf, titprg, verprg, nomcat, param)
        Catch ex As Exception
            If messaggi IsNot Nothing Then messaggi.Messaggio(ex.Message, titprg, Msg.TipoMessaggio.Errore)
        End Try
    End Sub

    ''' <summary>
    ''' Constraint card holding ten strings. Their meaning depends on the type code in slot 3, and
    ''' slot 4 holds the name. Each Imposta method fills all ten slots for one kind, formatting
    ''' numbers with XmlConvert so they are culture-independent. The file routines write slots 0–4
    ''' on one line and 5–9 on the next.
    ''' </summary>
    <Serializable()> _
    Public Class SchedaVincolo

        Private m_dati As String()

        Public Sub New()
            ' ReDim with upper bound 9 gives ten slots, each starting empty rather than Nothing,
            ' so a new card can be written before any Imposta call.
            ReDim m_dati(9)
            For k As Int32 = 0 To m_dati.Length - 1
                m_dati(k) = String.Empty
            Next
        End Sub

        ''' <summary>
        ''' Gives direct access to a slot; an index outside 0–9 throws IndexOutOfRangeException. The
        ''' setter stores the value as given, without trimming or checking.
        ''' </summary>
        Default Public Property Dato(ByVal i As Int32) As String
            Get
                Return m_dati(i)
            End Get
            Set(ByVal val As String)
                m_dati(i) = val
            End Set
        End Property

        ''' <summary>
        ''' Decodes the one-letter code in slot 3 into a TipoVincolo. Any other string, including an
        ''' empty slot, gives NonDefinito.
        ''' </summary>
        Public ReadOnly Property Tipo As TipoVincolo
            Get
                Select Case m_dati(3)
                    Case "L"
                        Return TipoVincolo.NodoLibero
                    Case "I"
                        Return TipoVincolo.Incastro
                    Case "C"
                        Return TipoVincolo.CernieraSferica
                    Case "Z"
                        Return TipoVincolo.CarrelloVerticale
                    Case "O"
                        Return TipoVincolo.BloccoOrizzontale
                    Case "P"
                        Return TipoVincolo.Plinto
                    Case "A"
                        Return TipoVincolo.Palo
                    Case "G"
                        Return TipoVincolo.Generico
                    Case "J"
                        Return TipoVincolo.Pilastro
                    Case "W"
                        Return TipoVincolo.Muro
                    Case Else
                        Return TipoVincolo.NonDefinito
                End Select
            End Get
        End Property

        Public ReadOnly Property Nome As String
            Get
                Return m_dati(4)
            End Get
        End Property

        ''' <summary>
        ''' Free node: every numeric slot is "0". An empty or Nothing id is stored as an empty name.
        ''' </summary>
        Public Sub ImpostaNodoLibero(ByVal id As String)
            m_dati(0) = "0"
            m_dati(1) = "0"
            m_dati(2) = "0"
            m_dati(3) = "L"
            If String.IsNullOrEmpty(id) Then
                m_dati(4) = String.Empty
            Else
                m_dati(4) = id
            End If
            m_dati(5) = "0"
            m_dati(6) = "0"
            m_dati(7) = "0"
            m_dati(8) = "0"
            m_dati(9) = "0"
        End Sub

        ''' <summary>
        ''' Fixed node: slots 0–2 and 5–7 get "1e+20" and slots 8 and 9 get "0". CernieraSferica
        ''' differs by setting only slots 0–2.
        ''' </summary>
        Public Sub ImpostaIncastro(ByVal id As String)
            m_dati(0) = "1e+20"
            m_dati(1) = "1e+20"
            m_dati(2) = "1e+20"
            m_dati(3) = "I"
            If String.IsNullOrEmpty(id) Then
                m_dati(4) = String.Empty
            Else
                m_dati(4) = id
            End If
            m_dati(5) = "1e+20"
            m_dati(6) = "1e+20"
            m_dati(7) = "1e+20"
            m_dati(8) = "0"
            m_dati(9) = "0"
        End Sub

        Public Sub ImpostaCernieraSferica(ByVal id As String)
            m_dati(0) = "1e+20"
            m_dati(1) = "1e+20"
            m_dati(2) = "1e+20"
            m_dati(3) = "C"
            If String.IsNullOrEmpty(id) Then
                m_dati(4) = String.Empty
            Else
                m_dati(4) = id
            End If
            m_dati(5) = "0"
            m_dati(6) = "0"
            m_dati(7) = "0"
            m_dati(8) = "0"
            m_dati(9) = "0"
        End Sub

        ''' <summary>
        ''' Only slot 2 gets "1e+20"; every other numeric slot is "0".
        ''' </summary>
        Public Sub ImpostaCarrelloVerticale(ByVal id As String)
            m_dati(0) = "0"
            m_dati(1) = "0"
            m_dati(2) = "1e+20"
            m_dati(3) = "Z"
            If String.IsNullOrEmpty(id) Then
                m_dati(4) = String.Empty
            Else
                m_dati(4) = id
            End If
            m_dati(5) = "0"
            m_dati(6) = "0"
            m_dati(7) = "0"
            m_dati(8) = "0"
            m_dati(9) = "0"
        End Sub


        ''' <summary>
        ''' Writes the same numeric values as ImpostaNodoLibero; only the code "O" in slot 3 tells
        ''' the two apart.
        ''' </summary>
        Public Sub ImpostaBloccoOrizzontale(ByVal id As String)
            m_dati(0) = "0"
            m_dati(1) = "0"
            m_dati(2) = "0"
            m_dati(3) = "O"
            If String.IsNullOrEmpty(id) Then
                m_dati(4) = String.Empty
            Else
                m_dati(4) = id
            End If
            m_dati(5) = "0"
            m_dati(6) = "0"
            m_dati(7) = "0"
            m_dati(8) = "0"
            m_dati(9) = "0"
        End Sub

        ' id= nome; k = modulo di Winkler area resagente; lx = larghezza in x; ly = larghezza in y; s = rapporto spessore su largezza;
        ' ox = offset in x; oy = offset in y; oz = offset in z
        Public Sub ImpostaPlinto(ByVal id As String, ByVal k As Double, ByVal axk As Double, ByVal lx As Double, ByVal ly As Double, ByVal s As Double, ByVal ox As Double, ByVal oy As Double, ByVal oz As Double)
            ' XmlConvert.ToString writes a round-trip form with "." as the separator, so 0.25
            ' becomes "0.25" whatever the machine's culture. Slot order is k, axk, lx, then ly, s,
            ' ox, oy, oz after the name.
            m_dati(0) = Xml.XmlConvert.ToString(k)
            m_dati(1) = Xml.XmlConvert.ToString(axk)
            m_dati(2) = Xml.XmlConvert.ToString(lx)
            m_dati(3) = "P"
            If String.IsNullOrEmpty(id) Then
                m_dati(4) = String.Empty
            Else
                m_dati(4) = id
            End If
            m_dati(5) = Xml.XmlConvert.ToString(ly)
            m_dati(6) = Xml.XmlConvert.ToString(s)
            m_dati(7) = Xml.XmlConvert.ToString(ox)
            m_dati(8) = Xml.XmlConvert.ToString(oy)
            m_dati(9) = Xml.XmlConvert.ToString(oz)
        End Sub

        ' id = nome; d = diametro palo; lun = lunghezza; ep = spessore; gt = giunto (rigido o articolato); dgt = dettaglio giunto (a tubi concatenati, a flange, saldato);
        ' cpt = contributo palo su terreno.
        Public Sub ImpostaPalo(ByVal id As String, ByVal d As Double, ByVal lun As Double, ByVal ep As Double, ByVal gt As Double, ByVal dgt As Double, ByVal cpt As Double)
            ' The pile card fills slots 0–2 and 5–7 from its six numbers and leaves slots 8 and 9
            ' at "0".
            m_dati(0) = Xml.XmlConvert.ToString(d)
            m_dati(1) = Xml.XmlConvert.ToString(lun)
            m_dati(2) = Xml.XmlConvert.ToString(ep)
            m_dati(3) = "A"
            If String.IsNullOrEmpty(id) Then
                m_dati(4) = String.Empty
            Else
                m_dati(4) = id
            End If
            m_dati(5) = Xml.XmlConvert.ToString(gt)
            m_dati(6) = Xml.XmlConvert.ToString(dgt)
            m_dati(7) = Xml.XmlConvert.ToString(cpt)
            m_dati(8) = "0"
            m_dati(9) = "0"
        End Sub

        ' id = nome; ksx, ksy, ksz = moduli di Winkler puntuale (in x, y, z); krx, kry, kry = moduli di Winkler flessionale (x,y,z).
        Public Sub ImpostaGenerico(ByVal id As String, ByVal ksx As Double, ByVal ksy As Double, ByVal ksz As Double, ByVal krx As Double, ByVal kry As Double, ByVal krz As Double)
            ' Slots 0–2 take ksx, ksy and ksz, and slots 5–7 take krx, kry and krz; these are the
            ' same six slots the fixed-node card fills with 1e+20.
            m_dati(0) = Xml.XmlConvert.ToString(ksx)
            m_dati(1) = Xml.XmlConvert.ToString(ksy)
            m_dati(2) = Xml.XmlConvert.ToString(ksz)
            m_dati(3) = "G"
            If String.IsNullOrEmpty(id) Then
                m_dati(4) = String.Empty
            Else
                m_dati(4) = id
            End If
            m_dati(5) = Xml.XmlConvert.ToString(krx)
            m_dati(6) = Xml.XmlConvert.ToString(kry)
            m_dati(7) = Xml.XmlConvert.ToString(krz)
            m_dati(8) = "0"
            m_dati(9) = "0"
        End Sub

        ' id = nome; ksx, ksy, ksz = moduli di Winkler puntuale (in x, y, z); krx, kry, kry = moduli di Winkler flessionale (x,y,z).
        Public Sub ImpostaDaPalisol(ByVal id As String, ByVal ksx As Double, ByVal ksy As Double, ByVal ksz As Double, ByVal krx As Double, ByVal kry As Double, ByVal krz As Double)
            ' Fills the same slots as ImpostaGenerico in the same order, but marks the card with
            ' code "B" in slot 3.
            m_dati(0) = Xml.XmlConvert.ToString(ksx)
            m_dati(1) = Xml.XmlConvert.ToString(ksy)
            m_dati(2) = Xml.XmlConvert.ToString(ksz)
            m_dati(3) = "B"
            If String.IsNullOrEmpty(id) Then
                m_dati(4) = String.Empty
            Else
                m_dati(4) = id
            End If
            m_dati(5) = Xml.XmlConvert.ToString(krx)
            m_dati(6) = Xml.XmlConvert.ToString(kry)
            m_dati(7) = Xml.XmlConvert.ToString(krz)
            m_dati(8) = "0"
            m_dati(9) = "0"
        End Sub

        ' id = nome; tmat = materiale; tvi = tipo vincolo inferiore; li = lunghezza inferiore; 
        ' tsv = tipo vincolo superiore; ls = lunghezza superiore; jx, jy rigidezza flessionale materiale; 
        Public Sub ImpostaPilastro(ByVal id As String, ByVal tmat As Int32, ByVal tvi As Int32, ByVal li As Double, ByVal tvs As Int32, ByVal ls As Double, ByVal jx As Double, ByVal jy As Double)
            ' Integer arguments use the Int32 overload of XmlConvert.ToString, so 2 is written as
            ' "2". Slot 9 stays "0"; it is the slot ImpostaMuro uses for aax.
            m_dati(0) = Xml.XmlConvert.ToString(tmat)
            m_dati(1) = Xml.XmlConvert.ToString(tvi)
            m_dati(2) = Xml.XmlConvert.ToString(li)
            m_dati(3) = "J"
            If String.IsNullOrEmpty(id) Then
                m_dati(4) = String.Empty
            Else
                m_dati(4) = id
            End If
            m_dati(5) = Xml.XmlConvert.ToString(tvs)
            m_dati(6) = Xml.XmlConvert.ToString(ls)
            m_dati(7) = Xml.XmlConvert.ToString(jx)
            m_dati(8) = Xml.XmlConvert.ToString(jy)
            m_dati(9) = "0"
        End Sub

        ' id = nome; tmat = materiale; tvi = tipo vincolo inferiore; li = lunghezza inferiore; 
        ' tsv = tipo vincolo superiore; ls = lunghezza superiore; jx, jy rigidezze flessionali materiale;
        ' aax = area resagente.
        Public Sub ImpostaMuro(ByVal id As String, ByVal tmat As Int32, ByVal tvi As Int32, ByVal li As Double, ByVal tvs As Int32, ByVal ls As Double, ByVal jx As Double, ByVal jy As Double, ByVal aax As Double)
            ' Same layout as ImpostaPilastro, with code "W" in slot 3 and aax in slot 9.
            m_dati(0) = Xml.XmlConvert.ToString(tmat)
            m_dati(1) = Xml.XmlConvert.ToString(tvi)
            m_dati(2) = Xml.XmlConvert.ToString(li)
            m_dati(3) = "W"
            If String.IsNullOrEmpty(id) Then
                m_dati(4) = String.Empty
            Else
                m_dati(4) = id
            End If
            m_dati(5) = Xml.XmlConvert.ToString(tvs)
            m_dati(6) = Xml.XmlConvert.ToString(ls)
            m_dati(7) = Xml.XmlConvert.ToString(jx)
            m_dati(8) = Xml.XmlConvert.ToString(jy)
            m_dati(9) = Xml.XmlConvert.ToString(aax)
        End Sub
    End Class

    ''' <summary>
    ''' One shell load as stored in CAR_GUSC: an integer name, a load kind, an axis, a reference
    ''' system, a description and four values. A new card has every enum at NonDefinito. The writer
    ''' writes those as FD, axis 3 and reference 1, so after a write and a read they come back as
    ''' Distribuito, Z and Globale.
    ''' </summary>
    <Serializable()> _
    Public Class SchedaCaricoGusci
        Private m_nome As Integer
        Private m_tipo As TipoCaricoGusci
        Private m_cd As IndiceAsseCarichi
        Private m_rif As TipoRiferimentoCarichi
        Private m_desc As String
        Private m_dati As Double()

        Public Sub New()
            ' Four values, indexes 0 to 3, all starting at 0.
            ReDim m_dati(3)
            m_nome = 0
            m_tipo = TipoCaricoGusci.NonDefinito
            m_cd = IndiceAsseCarichi.NonDefinito
            m_rif = TipoRiferimentoCarichi.NonDefinito
            m_desc = String.Empty
            For k As Int32 = 0 To m_dati.Length - 1
                m_dati(k) = 0.0R
            Next
        End Sub

        Public Property Nome As Integer
            Get
                Return m_nome
            End Get
            Set(ByVal value As Integer)
                m_nome = value
            End Set
        End Property

        Public Property TipoCarico As TipoCaricoGusci
            Get
                Return m_tipo
            End Get
            Set(ByVal value As TipoCaricoGusci)
                m_tipo = value
            End Set
        End Property

        Public Property Asse As IndiceAsseCarichi
            Get
                Return m_cd
            End Get
            Set(ByVal value As IndiceAsseCarichi)
                m_cd = value
            End Set
        End Property

        Public Property Riferimento As TipoRiferimentoCarichi
            Get
                Return m_rif
            End Get
            Set(ByVal value As TipoRiferimentoCarichi)
                m_rif = value
            End Set
        End Property

        Public Property Descrizione As String
            Get
                Return m_desc
            End Get
            Set(ByVal value As String)
                m_desc = value
            End Set
        End Property

        ''' <summary>
        ''' Index must be 0–3; the four values appear left to right on the card's sixth line in the
        ''' file.
        ''' </summary>
        Default Public Property Dato(ByVal i As Integer) As Double
            Get
                Return m_dati(i)
            End Get
            Set(ByVal value As Double)
                m_dati(i) = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Forwards MideVan03 messages to an IMsgAscoltatore, translating the message type.
    ''' </summary>
    Public Class InterfacciaMessaggi
        Implements MideVan03.IMessaggi

        ''' <summary>
        ''' Listener that every message is forwarded to. It is used without a Nothing check, so the
        ''' constructor's argument must not be Nothing.
        ''' </summary>
        Private m_imsg As IMsgAscoltatore

        Public Sub New(imsg As IMsgAscoltatore)
            m_imsg = imsg
        End Sub

        ''' <summary>
        ''' Maps each MideVan03 message kind to the Msg kind of the same name.
        ''' </summary>
        Private Function ConvertiTipoMessaggio(tipo As MideVan03.TipoMessaggio) As Msg.TipoMessaggio
            Select Case tipo
                Case MideVan03.TipoMessaggio.Avviso
                    Return Msg.TipoMessaggio.Avviso
                Case MideVan03.TipoMessaggio.Errore
                    Return Msg.TipoMessaggio.Errore
                Case MideVan03.TipoMessaggio.Errore
                    Return Msg.TipoMessaggio.Errore
                Case MideVan03.TipoMessaggio.Informazione
                    Return Msg.TipoMessaggio.Informazione
                ' Any type without a match becomes Nessuno.
                Case Else
                    Return Msg.TipoMessaggio.Nessuno
            End Select
        End Function

        ''' <summary>
        ''' Implements IMessaggi by converting the kind and passing text and title through
        ''' unchanged.
        ''' </summary>
        Public Sub Messaggio(ByVal testo As String, ByVal titolo As String, ByVal tipo As MideVan03.TipoMessaggio) Implements MideVan03.IMessaggi.Messaggio
            m_imsg.Messaggio(testo, titolo, ConvertiTipoMessaggio(tipo))
        End Sub
    End Class

    ''' <summary>
    ''' Reads the VINCOLI_ file (no extension) in dirlav. Cards are read two lines at a time until
    ''' the end of the stream. A card whose lines do not split as expected is reported and skipped.
    ''' An error opening or reading the file is reported, and the cards read up to then are
    ''' returned, so the result is never Nothing, though it may be empty.
    ''' </summary>
    Public Function LeggiSchedeVincolo(ByVal dirlav As String, ByVal titprg As String, ByVal messaggi As IMsgAscoltatore) As SchedaVincolo()
        Dim nf As String = dirlav & IO.Path.DirectorySeparatorChar & "VINCOLI_"
        Dim lssv As New List(Of SchedaVincolo)
        Dim sr As IO.StreamReader = Nothing
        Try
            sr = IO.File.OpenText(nf)
            Dim numsv As String = sr.ReadLine()
            ' An empty file makes the first ReadLine return Nothing and this Trim throw; the
            ' handler reports it and an empty array comes back.
            numsv = numsv.Trim()
            Do Until sr.EndOfStream()
                Dim sv As SchedaVincolo = LeggiSchedaVincolo(sr, titprg, messaggi)
                If sv IsNot Nothing Then lssv.Add(sv)
            Loop
            sr.Close()
        Catch ex As Exception
            If messaggi IsNot Nothing Then messaggi.Messaggio(ex.Message, titprg, Msg.TipoMessaggio.Errore)
            If sr IsNot Nothing Then sr.Close()
        End Try
        Return lssv.ToArray
    End Function

    ''' <summary>
    ''' Writes all cards to VINCOLI_ in dirlav, replacing the file: a count line, then two lines per
    ''' card. A card that fails to write stops the loop and returns False, leaving a file with only
    ''' the count and the cards written before it.
    ''' </summary>
    Public Function ScriviSchedeVincolo(ByVal dirlav As String, sv As IList(Of SchedaVincolo), ByVal titprg As String, ByVal messaggi As IMsgAscoltatore) As Boolean
        Dim nf As String = dirlav & IO.Path.DirectorySeparatorChar & "VINCOLI_"
        Dim sw As IO.StreamWriter = Nothing
        Try
            ' File.CreateText writes UTF-8, whereas the shell-load writer below forces ASCII.
            sw = IO.File.CreateText(nf)
            ' The count is written with XmlConvert, so no culture-specific grouping appears in it.
            sw.WriteLine(Xml.XmlConvert.ToString(sv.Count))
            For k As Int32 = 0 To sv.Count - 1
                If Not ScriviSchedaVincolo(sw, sv.Item(k), titprg, messaggi) Then
                    sw.Close()
                    Return Nothing
                End If
            Next
            sw.Close()
            Return True
        Catch ex As Exception
            If messaggi IsNot Nothing Then messaggi.Messaggio(ex.Message, titprg, Msg.TipoMessaggio.Errore)
            If sw IsNot Nothing Then sw.Close()
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the two lines of one card and splits each with Util.SuddividiStringaLunghezza at width
    ''' 20, the field width the writer pads to. The fields are trimmed, which removes that padding.
    ''' On any mismatch the card is reported and Nothing is returned, which the caller skips.
    ''' </summary>
    Private Function LeggiSchedaVincolo(sr As IO.StreamReader, ByVal titprg As String, ByVal messaggi As IMsgAscoltatore) As SchedaVincolo
        Dim l1 As String = String.Empty
        Dim l2 As String = String.Empty
        Try
            ' At the end of the stream ReadLine returns Nothing rather than throwing, so a missing
            ' second line reaches the split below as Nothing.
            l1 = sr.ReadLine()
            l2 = sr.ReadLine()
        Catch ex As Exception
            If messaggi IsNot Nothing Then messaggi.Messaggio(String.Format("Errore: <{0}>.", ex.Message), titprg, Msg.TipoMessaggio.Errore)
            Return Nothing
        End Try
        Dim s1 As String() = Util.SuddividiStringaLunghezza(l1, 20)
        ' The writer emits nothing for an empty name, so a first line ending after the fourth
        ' padded field is accepted and slot 4 is set to empty below.
        If (s1.Length <> 4) AndAlso (s1.Length <> 5) Then
            If messaggi IsNot Nothing Then messaggi.Messaggio("Numero di parametri non corretto.", titprg, Msg.TipoMessaggio.Errore)
            Return Nothing
        End If
        Dim s2 As String() = Util.SuddividiStringaLunghezza(l2, 20)
        ' The second line carries slots 5–9 and must give exactly five pieces.
        If s2.Length <> 5 Then
            If messaggi IsNot Nothing Then messaggi.Messaggio("Numero di parametri non corretto.", titprg, Msg.TipoMessaggio.Errore)
            Return Nothing
        End If
        Dim sv As New SchedaVincolo
        sv.Dato(0) = s1(0).Trim()
        sv.Dato(1) = s1(1).Trim()
        sv.Dato(2) = s1(2).Trim()
        sv.Dato(3) = s1(3).Trim()
        If s1.Length > 4 Then
            sv.Dato(4) = s1(4).Trim()
        Else
            sv.Dato(4) = String.Empty
        End If
        sv.Dato(5) = s2(0).Trim()
        sv.Dato(6) = s2(1).Trim()
        sv.Dato(7) = s2(2).Trim()
        sv.Dato(8) = s2(3).Trim()
        sv.Dato(9) = s2(4).Trim()
        Return sv
    End Function

    ''' <summary>
    ''' Writes slots 0–4 on one line and 5–9 on the next. Each value is trimmed, cut to at most 20
    ''' characters and padded with spaces to 20. The last slot on each line is not padded, so a name
    ''' "N1" ends the first line with no trailing blanks. Any write error is reported and gives
    ''' False.
    ''' </summary>
    Private Function ScriviSchedaVincolo(sw As IO.StreamWriter, sv As SchedaVincolo, ByVal titprg As String, ByVal messaggi As IMsgAscoltatore) As Boolean
        Dim dx As String
        Try
            Dim i As Int32
            For i = 0 To 4
                dx = sv.Dato(i).Trim()
                ' Truncation keeps every field within its 20-character column, which the reader's
                ' fixed-width split relies on.
                If dx.Length > 20 Then dx = dx.Substring(0, 20)
                sw.Write(dx)
                If i < 4 Then
                    ' A value exactly 20 characters long gets no padding, since the loop runs from
                    ' 1 to 0.
                    For k = 1 To 20 - dx.Length
                        sw.Write(" "c)
                    Next
                End If
            Next
            sw.WriteLine()
            For i = 5 To 9
                dx = sv.Dato(i).Trim()
                If dx.Length > 20 Then dx = dx.Substring(0, 20)
                sw.Write(dx)
                If i < 9 Then
                    For k = 1 To 20 - dx.Length
                        sw.Write(" "c)
                    Next
                End If
            Next
            sw.WriteLine()
        Catch ex As Exception
            If messaggi IsNot Nothing Then messaggi.Messaggio(ex.Message, titprg, Msg.TipoMessaggio.Errore)
            Return Nothing
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Reads CAR_GUSC in dirlav: a count line, then six lines per card until the end of the stream.
    ''' Cards rejected by LeggiSchedaCaricoGusci are skipped. An exception, including one from a
    ''' card cut short by the end of the file, is reported and ends reading with the cards gathered
    ''' so far.
    ''' </summary>
    Public Function LeggiSchedeCaricoGusci(ByVal dirlav As String, ByVal titprg As String, ByVal messaggi As IMsgAscoltatore) As SchedaCaricoGusci()
        Dim nf As String = dirlav & IO.Path.DirectorySeparatorChar & "CAR_GUSC"
        Dim lssc As New List(Of SchedaCaricoGusci)
        Dim sr As IO.StreamReader = Nothing
        Try
            sr = IO.File.OpenText(nf)
            Dim numsc As String = sr.ReadLine()
            numsc = numsc.Trim()
            Do Until sr.EndOfStream()
                Dim sc As SchedaCaricoGusci = LeggiSchedaCaricoGusci(sr, titprg, messaggi)
                If sc IsNot Nothing Then lssc.Add(sc)
            Loop
            sr.Close()
        Catch ex As Exception
            If messaggi IsNot Nothing Then messaggi.Messaggio(ex.Message, titprg, Msg.TipoMessaggio.Errore)
            If sr IsNot Nothing Then sr.Close()
        End Try
        Return lssc.ToArray
    End Function

    Public Function ScriviSchedeCaricoGusci(ByVal dirlav As String, sc As IList(Of SchedaCaricoGusci), ByVal titprg As String, ByVal messaggi As IMsgAscoltatore) As Boolean
        Dim nf As String = dirlav & IO.Path.DirectorySeparatorChar & "CAR_GUSC"
        Dim sw As IO.StreamWriter = Nothing
        Try
            ' FileMode.Create truncates an existing file. The ASCII encoding writes any character
            ' outside that range, for example in a description, as "?".
            sw = New IO.StreamWriter(IO.File.Open(nf, IO.FileMode.Create), System.Text.Encoding.ASCII)
            sw.WriteLine(Xml.XmlConvert.ToString(sc.Count))
            For k As Int32 = 0 To sc.Count - 1
                If Not ScriviSchedaCaricoGusci(sw, sc.Item(k), titprg, messaggi) Then
                    sw.Close()
                    Return Nothing
                End If
            Next
            sw.Close()
            Return True
        Catch ex As Exception
            If messaggi IsNot Nothing Then messaggi.Messaggio(ex.Message, titprg, Msg.TipoMessaggio.Errore)
            If sw IsNot Nothing Then sw.Close()
        End Try
        Return Nothing
    End Function

    Private Function LeggiSchedaCaricoGusci(sr As IO.StreamReader, ByVal titprg As String, ByVal messaggi As IMsgAscoltatore) As SchedaCaricoGusci
        Dim l1 As String = String.Empty
        Dim l2 As String = String.Empty
        Dim l3 As String = String.Empty
        Dim l4 As String = String.Empty
        Dim l5 As String = String.Empty
        Dim l6 As String = String.Empty
        Try
            ' If the file ends inside a card, the remaining ReadLine calls return Nothing. The
            ' first Trim on such a line then throws outside this Try, and the caller's handler
            ' catches it.
            l1 = sr.ReadLine()
            l2 = sr.ReadLine()
            l3 = sr.ReadLine()
            l4 = sr.ReadLine()
            l5 = sr.ReadLine()
            l6 = sr.ReadLine()
        Catch ex As Exception
            If messaggi IsNot Nothing Then messaggi.Messaggio(String.Format("Errore: <{0}>.", ex.Message), titprg, Msg.TipoMessaggio.Errore)
            Return Nothing
        End Try
        Dim nome As Int32 = 0
        ' The name is parsed with the current culture's integer rules; surrounding spaces are
        ' removed first by Trim.
        If Not Int32.TryParse(l1.Trim(), nome) Then
            If messaggi IsNot Nothing Then messaggi.Messaggio("Errore: <nome non definito>.", titprg, Msg.TipoMessaggio.Errore)
            Return Nothing
        End If
        Dim tcg As TipoCaricoGusci = TipoCaricoGusci.NonDefinito
        l2 = l2.Trim()
        ' String.Compare with ignoreCase True also accepts "fd" or "Fd".
        If String.Compare(l2, "FD", True) = 0 Then
            tcg = TipoCaricoGusci.Distribuito
        ElseIf String.Compare(l2, "TE", True) = 0 Then
            tcg = TipoCaricoGusci.Termico
        ElseIf String.Compare(l2, "LV", True) = 0 Then
            tcg = TipoCaricoGusci.LinearmenteVariabile
        Else
            If messaggi IsNot Nothing Then messaggi.Messaggio("Errore: <tipo non definito; assunto distribuito>.", titprg, Msg.TipoMessaggio.Errore)
            tcg = TipoCaricoGusci.Distribuito
        End If
        Dim iac As Int32 = 0
        If Not Int32.TryParse(l3.Trim(), iac) Then
            If messaggi IsNot Nothing Then messaggi.Messaggio("Errore: <codice direzione non definito; assunto asse Z>.", titprg, Msg.TipoMessaggio.Errore)
            ' Text that is not an integer falls back to 3, which the check below maps to Z. Only a
            ' well-formed number outside 1–3, such as 4, rejects the card.
            iac = 3
        End If
        Dim cd As IndiceAsseCarichi
        If iac = 1 Then
            cd = IndiceAsseCarichi.X
        ElseIf iac = 2 Then
            cd = IndiceAsseCarichi.Y
        ElseIf iac = 3 Then
            cd = IndiceAsseCarichi.Z
        Else
            If messaggi IsNot Nothing Then messaggi.Messaggio("Errore: <codice direzione non riconosciuto>.", titprg, Msg.TipoMessaggio.Errore)
            Return Nothing
        End If
        Dim rf As Int32 = 0
        If Not Int32.TryParse(l4.Trim(), rf) Then
            If messaggi IsNot Nothing Then messaggi.Messaggio("Errore: <sistema di riferimento non definito; assunto globale>.", titprg, Msg.TipoMessaggio.Errore)
            ' The reference code follows the same rule: unparsable text becomes 1 (Globale), while
            ' an integer such as 0 or 5 rejects the card.
            rf = 1
        End If
        Dim tsr As TipoRiferimentoCarichi
        If rf = 1 Then
            tsr = TipoRiferimentoCarichi.Globale
        ElseIf rf = 2 Then
            tsr = TipoRiferimentoCarichi.Locale
        ElseIf rf = 3 Then
            tsr = TipoRiferimentoCarichi.Proiettato
        Else
            If messaggi IsNot Nothing Then messaggi.Messaggio("Errore: <sistema di riferimento non riconosciuto>.", titprg, Msg.TipoMessaggio.Errore)
            Return Nothing
        End If
        Dim desc As String = l5.Trim()
        ' The description is cut to 20 characters, the same limit the writer applies, so a longer
        ' line loses its tail on reading.
        If desc.Length > 20 Then desc = desc.Substring(0, 20)
        Dim s2 As String() = Util.SuddividiStringaLunghezza(l6, 20)
        If s2.Length <> 4 Then
            If messaggi IsNot Nothing Then messaggi.Messaggio("Numero di parametri non corretto.", titprg, Msg.TipoMessaggio.Errore)
            Return Nothing
        End If
        Dim dcarico As Double()
        ReDim dcarico(3)
        For k As Int32 = 0 To 3
            ' Values are parsed with the invariant culture and NumberStyles.Float, so "1.5E-3" and
            ' "-2.5" are accepted but a thousands separator is not. A value that fails is reported
            ' and set to 0 without rejecting the card.
            If Not Double.TryParse(s2(k).Trim(), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dcarico(k)) Then
                If messaggi IsNot Nothing Then messaggi.Messaggio(String.Format("Errore: <parametro {0} non definiti correttamente; assunto 0.0>.", k + 1), titprg, Msg.TipoMessaggio.Errore)
                dcarico(k) = 0.0R
            End If
        Next
        Dim sv As New SchedaCaricoGusci
        sv.Nome = nome
        sv.TipoCarico = tcg
        sv.Asse = cd
        sv.Riferimento = tsr
        sv.Descrizione = desc
        sv.Dato(0) = dcarico(0)
        sv.Dato(1) = dcarico(1)
        sv.Dato(2) = dcarico(2)
        sv.Dato(3) = dcarico(3)
        Return sv
    End Function

    ''' <summary>
    ''' Writes the six lines in the order the reader expects. Enum values outside the explicit cases
    ''' fall to Case Else, so a NonDefinito kind is written as FD, its axis as 3 and its reference
    ''' as 1. Any write error is reported and gives False.
    ''' </summary>
    Private Function ScriviSchedaCaricoGusci(sw As IO.StreamWriter, sv As SchedaCaricoGusci, ByVal titprg As String, ByVal messaggi As IMsgAscoltatore) As Boolean
        Dim dx As String
        Try
            dx = Xml.XmlConvert.ToString(sv.Nome)
            sw.WriteLine(dx)
            Select Case sv.TipoCarico
                Case TipoCaricoGusci.Termico
                    sw.WriteLine("TE")
                Case TipoCaricoGusci.LinearmenteVariabile
                    sw.WriteLine("LV")
                Case Else
                    sw.WriteLine("FD")
            End Select
            Select Case sv.Asse
                Case IndiceAsseCarichi.X
                    sw.WriteLine("1")
                Case IndiceAsseCarichi.Y
                    sw.WriteLine("2")
                Case Else
                    sw.WriteLine("3")
            End Select
            Select Case sv.Riferimento
                Case TipoRiferimentoCarichi.Locale
                    sw.WriteLine("2")
                Case TipoRiferimentoCarichi.Proiettato
                    sw.WriteLine("3")
                Case Else
                    sw.WriteLine("1")
            End Select
            ' The description is written as is apart from truncation; it is not padded because it
            ' fills a line of its own.
            dx = sv.Descrizione
            If dx.Length > 20 Then dx = dx.Substring(0, 20)
            sw.WriteLine(dx)
            ' The four values are formatted with XmlConvert, cut to 20 characters and padded to 20
            ' columns. The fourth ends the line unpadded, matching what the reader's split at
            ' width 20 expects.
            For k As Int32 = 0 To 3
                dx = Xml.XmlConvert.ToString(sv.Dato(k))
                If dx.Length > 20 Then dx = dx.Substring(0, 20)
                sw.Write(dx)
                If k < 3 Then
                    For j = 1 To 20 - dx.Length
                        sw.Write(" "c)
                    Next
                End If
            Next
            sw.WriteLine()
        Catch ex As Exception
            If messaggi IsNot Nothing Then messaggi.Messaggio(ex.Message, titprg, Msg.TipoMessaggio.Errore)
            Return Nothing
        End Try
        Return True
    End Function

#End Region


End Module
