Imports System.IO
Public NotInheritable Class RelScrTxtFile

    Implements IRelScrittore

#Region "Gestione File"

    ' StreamWriter per output text
    Dim m_tout As StreamWriter = Nothing

    Private m_nf As String = String.Empty
    Private m_pf As String = String.Empty

    ''' <summary>
    ''' Nome File Completo
    ''' </summary>
    Public ReadOnly Property FileNomeCompleto() As String
        Get
            If m_pf <> String.Empty Then
                If m_nf <> String.Empty Then
                    ' Empty when no name is set, whatever the path; without a path the name is
                    ' taken relative to the current directory.
                    Return m_pf & Path.DirectorySeparatorChar & m_nf & ".txt"
                Else
                    Return String.Empty
                End If
            Else
                If m_nf <> String.Empty Then
                    Return m_nf & ".txt"
                Else
                    Return String.Empty
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Nome File
    ''' </summary>
    Public ReadOnly Property FileNome() As String
        Get
            Return m_nf
        End Get
    End Property

    ''' <summary>
    ''' Percorso File
    ''' </summary>
    Public ReadOnly Property FilePercorso() As String
        Get
            Return m_pf
        End Get
    End Property

    ''' <summary>
    ''' Avvia un nuovo file con il nome specificato
    ''' </summary>
    ''' <param name="Nome">Nome File da inizializzare, se non specificato il percorso viene usato quello corrente</param>
    ''' <remarks>Genera una eccezione di CREAZIONE FILE in caso di fallimento. In caso contrario 
    ''' aggiorna le proprietà FileNomeCompleto,FileNome e FilePercorso</remarks>
    Public Sub AvviaNuovo(Nome As String)
        ' Title level restarts for each new file.
        m_is_ult = 0
        ' Any extension in Nome is dropped and replaced by ".txt". Example: "C:\out\rep.dat"
        ' becomes "C:\out\rep.txt".
        m_nf = Path.GetFileNameWithoutExtension(Nome)
        m_pf = Path.GetDirectoryName(Nome)
        Try
            TXTCrea(FileNomeCompleto)
        Catch ex As Exception
            m_nf = String.Empty
            m_pf = String.Empty
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Avvia un file temporaneo attraverso la funzione GetTempFileName
    ''' </summary>
    ''' <remarks>Genera una eccezione di CREAZIONE FILE in caso di fallimento. In caso contrario 
    ''' aggiorna le proprietà FileNomeCompleto,FileNome e FilePercorso</remarks>
    Public Sub AvviaTemporaneo()
        ' GetTempFileName creates a .tmp file; the report goes to a file with the same base name
        ' and the .txt extension in the same folder, and the empty .tmp file is deleted.
        Dim fname As String = Path.GetTempFileName()
        File.Delete(fname)
        AvviaNuovo(fname)
    End Sub

    ''' <summary>
    ''' Line width for wrapping and for the cover rule.
    ''' </summary>
    Const m_ncmax As Integer = 80
    Dim m_is_ult As Integer                     'Livello ultimo scritto

#End Region

#Region "Implementazione Irelscrittore"

    ''' <summary>
    ''' Restituisce il livello dell'ultimo titolo scritto, oppure 0 se si è ancora nella copertina
    ''' </summary>
    Private ReadOnly Property InfoLivTitolo() As Integer Implements IRelScrittore.InfoLivTitolo
        Get
            Return m_is_ult
        End Get
    End Property

    ''' <summary>
    ''' Il file non ha problemi con gli stili, che ignora
    ''' </summary>
    Private Sub PreparaStili(st As RelInsStili, ops As RelOpzScrittore) Implements IRelScrittore.PreparaStili
    End Sub

    ''' <summary>
    ''' Apre il file corpo
    ''' </summary>
    Private Sub ApriCorpo(ops As RelOpzScrittore) Implements IRelScrittore.ApriCorpo
        ' Back to 0, as while the cover is being written.
        m_is_ult = 0
    End Sub

    ''' <summary>
    ''' Scrive la copertina
    ''' </summary>
    ''' <param name="c">Copertina da scrivere</param>
    Private Sub ScriviCopertina(c As RelCopertina, ops As RelOpzScrittore) Implements IRelScrittore.ScriviCopertina
        RelScriviCopertina(c)
    End Sub

    ''' <summary>
    ''' Scrive un titolo
    ''' </summary>
    ''' <param name="t">Titolo da scrivere</param>
    ''' <remarks>Aggiorna m_is_ult col nuovo livello</remarks>
    Private Sub ScriviTitolo(t As RelETitolo, ops As RelOpzScrittore) Implements IRelScrittore.ScriviTitolo
        RelScriviTitolo(t)
        ' The level is stored after the title is written and stays 0 until the first title.
        m_is_ult = t.Livello
    End Sub

    ''' <summary>
    ''' Scrive un paragrafo
    ''' </summary>
    ''' <param name="p">Paragrafo da scrivere</param>
    Private Sub ScriviParagrafo(p As RelEParagrafo, ops As RelOpzScrittore) Implements IRelScrittore.ScriviParagrafo
        RelScriviParagrafo(p)
    End Sub

    ''' <summary>
    ''' Scrive una tabella
    ''' </summary>
    ''' <param name="t">Tabella da scrivere</param>
    Private Sub ScriviTabella(t As RelETabella, ops As RelOpzScrittore) Implements IRelScrittore.ScriviTabella
        RelScriviTabella(t)
    End Sub

    ''' <summary>
    ''' Non scrive nulla
    ''' </summary>
    ''' <param name="i">Immagine da scrivere</param>
    Private Sub ScriviImmagine(i As RelEImmagine, ops As RelOpzScrittore) Implements IRelScrittore.ScriviImmagine
    End Sub

    ''' <summary>
    ''' Non fa nulla
    ''' </summary>
    Private Sub ChiudiCorpo(ops As RelOpzScrittore) Implements IRelScrittore.ChiudiCorpo
    End Sub

#End Region

#Region "Procedure Private"

    ''' <summary>
    ''' Scrive la copertina sul file
    ''' </summary>
    Private Sub RelScriviCopertina(c As RelCopertina)
        Dim i As Integer
        'Stampa i titoli
        If c.TitUsa Then
            For i = 0 To c.TitNumeroTesti - 1
                RelScriviParagrafo(c.TitLeggiInd(i))
            Next
        End If
        'Stampa i sottotitoli
        If c.STitUsa Then
            For i = 0 To c.STitNumeroTesti - 1
                RelScriviParagrafo(c.STitLeggiInd(i))
            Next
        End If
        'Stampa i testi
        If c.TesUsa Then
            For i = 0 To c.TesNumeroTesti - 1
                RelScriviParagrafo(c.TesLeggiInd(i))
            Next
        End If

        ' Every cover text is a separate paragraph, and the cover ends with an 80-dash rule set
        ' between blank lines.
        TXTApri(FileNomeCompleto)
        TXTRigheVuote(1)
        TXTRiga(New String("-"c, m_ncmax))
        TXTRigheVuote(1)
        TXTChiudi()
    End Sub

    ''' <summary>
    ''' Scrive un paragrafo sul file
    ''' </summary>
    Private Sub RelScriviParagrafo(p As RelEParagrafo)
        'Stampa il paragrafo
        Dim i As Integer, ni As Integer, ndiv As Integer, t As RelTesto, ts As String = String.Empty
        ' Each block opens and closes the file itself, so nothing is held open between calls.
        TXTApri(FileNomeCompleto)
        TXTRigheVuote(1)
        For i = 0 To p.NumeroInlinea - 1
            If Not p.Leggi(i).UsaTesto Then
                'Si tratta solo del simbolo di fine riga
                If p.Leggi(i).UsaACapo Then
                    If ts <> String.Empty Then
                        TXTTesto(ts)
                    End If
                    TXTRigheVuote(1)
                    ts = String.Empty
                End If
            Else
                'Stampa gli oggetti testo
                t = p.Leggi(i).Testo
                ' Text runs are joined into one buffer before wrapping, so a line can mix several
                ' runs. Anything under 80 characters carries over to the next run until a line
                ' break or the end of the paragraph.
                ts = ts + StringaDaTesto(t)
                ni = ts.Length
                'Scrive righe fino ad esaurire le parole
                While ni >= m_ncmax
                    'Cerca gli spazi in fondo alla riga
                    ndiv = m_ncmax
                    Do
                        ' Scans back from index 79 for whitespace; ndiv ends as the count of
                        ' characters up to and including that space, or 0 when none is found.
                        If Char.IsWhiteSpace(ts(ndiv - 1)) Then Exit Do
                        ndiv -= 1
                    Loop While ndiv >= 1
                    'Se non trova spazi nell'ultima metà mandale a capo
                    If ndiv < m_ncmax \ 2 Then
                        ndiv = m_ncmax
                    End If
                    'Scrive il testo
                    TXTTesto(ts.Substring(0, ndiv))
                    TXTRigheVuote(1)
                    'Attiva le nuove lunghezze
                    If ni > ndiv Then
                        ni -= ndiv
                        ' Keeps the last ni characters, the part after the cut. The else branch
                        ' runs only when the whole buffer was written, since ndiv never exceeds ni
                        ' here.
                        ts = ts.Substring(ts.Length - ni, ni)
                    Else
                        ts = String.Empty
                        ni = 0
                    End If
                End While
                'controlla il simbolo di fine riga
                If p.Leggi(i).UsaACapo Then
                    If ts <> String.Empty Then
                        TXTTesto(ts)
                    End If
                    TXTRigheVuote(1)
                    ts = String.Empty
                End If
            End If

        Next
        If ts <> String.Empty Then
            TXTTesto(ts)
            TXTRigheVuote(1)
        End If

        TXTChiudi()

    End Sub


    ''' <summary>
    ''' Scrive una tabella sul file
    ''' </summary>
    Private Sub RelScriviTabella(t As RelETabella)
        Dim c, nc, i As Integer
        nc = t.IntervalloColonne
        ' With no columns nothing is written, not even the leading blank line.
        If nc <= 0 Then Exit Sub
        'Crea l'informazione sulle colonne
        Dim lcol(nc - 1) As Integer
        For c = 0 To nc - 1
            lcol(c) = RelLunTabCol(t, c)
        Next
        TXTApri(FileNomeCompleto)
        TXTRigheVuote(1)
        'Stampa la tabella
        For i = 0 To t.NumeroRighe - 1
            'Scrive la linea
            RelScriviTabRiga(t, i, lcol)
            TXTRigheVuote(1)
        Next
        TXTChiudi()
    End Sub

    ''' <summary>
    ''' Scrive una riga di una tabella
    ''' </summary>
    ''' <param name="t">Tabella originale</param>
    ''' <param name="ir">Indice riga da scrivere</param>
    ''' <param name="lcol">Lunghezza delle colonne</param>
    Private Sub RelScriviTabRiga(t As RelETabella, ir As Integer, lcol() As Integer)
        Dim r As RelTabRiga = t.LeggiInd(ir), ic, jc, ltot, k, p As Integer, s As String, rc As RelTabCella
        'Stampa i pezzi della tabella
        TXTTesto("|")
        For ic = 0 To r.IntervalloColonne - 1
            ' A spanning cell is written once, at its first column, so the columns it covers are
            ' not printed again.
            If r.ColonnaAllineataInizio(ic) Then
                jc = r.IndiceColonna(ic)
                rc = r.Leggi(jc)
                'Scrive e stampa la prima colonna
                'Cerca l'intervallo di colonne
                ltot = 0
                For k = 0 To rc.IntervalloColonne - 1
                    ' A spanning cell takes the widths of every column it covers, plus one per bar
                    ' it hides. Example: two columns of widths 5 and 7 give 5 + 7 + 1 = 13. The
                    ' span must stay within the column count used to size lcol.
                    ltot += lcol(ic + k)
                Next
                'Aggiunge spazio per i bordi
                ltot += (rc.IntervalloColonne - 1)
                s = StringaDaCella(rc)
                p = s.Length
                ' Pads with spaces or truncates so every row's bars line up exactly.
                If p < ltot Then
                    s += New String(" "c, ltot - p)
                ElseIf p > ltot Then
                    s = s.Substring(0, ltot)
                End If
                TXTTesto(s & "|")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Conta i caratteri nella riga
    ''' </summary>
    ''' <param name="ir">Indice della riga</param>
    ''' <remarks>Calcola il numero di caratteri da scrivere sulla tabella</remarks>
    Private Function RelLunTabRig(t As RelETabella, ir As Integer) As Integer
        ' Counts only cell text, without bars or padding.
        Dim r As RelTabRiga = t.LeggiInd(ir), i, tot As Integer, rc As RelTabCella
        'Conta i caratteri nella riga
        tot = 0
        For i = 0 To r.NumeroCelle - 1
            rc = r.Leggi(i)
            tot += StringaDaCella(rc).Length
        Next
        Return tot
    End Function

    ''' <summary>
    ''' Lunghezza della colonna
    ''' </summary>
    ''' <param name="t">Tabella originale</param>
    ''' <param name="ic">Indice della colonna da considerare</param>
    ''' <remarks>Le note sono ignorate, il testo viene unito in una stringa ignorando le formattazioni</remarks>
    Private Function RelLunTabCol(t As RelETabella, ic As Integer) As Integer
        Dim i, j, k As Integer, res As Integer, r As RelTabRiga, rc As RelTabCella, s As String
        res = 1
        For i = 0 To t.NumeroRighe - 1
            r = t.LeggiInd(i)
            j = r.IndiceColonna(ic)
            rc = r.Leggi(j)
            ' Only single-column cells set a width; absent and spanning cells are skipped, and the
            ' minimum width is 1.
            If Not rc Is Nothing AndAlso rc.IntervalloColonne = 1 Then
                s = StringaDaCella(rc)
                k = s.Length
                If k > res Then res = k
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' Larghezza assegnata alla tabella
    ''' </summary>
    ''' <param name="t">Tabella da analizzare</param>
    Private Function RelLunTab(t As RelETabella) As Integer
        Dim i, n, res As Integer
        'Cerca la riga più lunga in numero di caratteri
        res = 0
        For i = 0 To t.NumeroRighe - 1
            n = RelLunTabRig(t, i)
            If n > res Then
                res = n
            End If
        Next
        Return res
    End Function

    ''' <summary>
    ''' Scrive un titolo sul file
    ''' </summary>
    Private Sub RelScriviTitolo(t As RelETitolo)
        TXTApri(FileNomeCompleto)
        TXTRigheVuote(1)
        TXTRiga(StringaDaTitolo(t))
        TXTChiudi()
    End Sub

    ''' <summary>
    ''' Restituisce la stringa associata ad un testo, convertendo i caratteri greci
    ''' </summary>
    ''' <param name="t">Testo da trattare</param>
    Private Function StringaDaTesto(t As RelTesto) As String
        Dim s As String
        s = t.Stringa
        If t.StileProprio Then
            ' Only a single character in a Greek-style font is spelled out, and upper and lower
            ' case map alike; other letters and longer strings pass unchanged.
            If t.Stile.CarTipo = RelStileTes.RelCarTipo.Greco And s.Length = 1 Then
                Select Case s
                    Case "a", "A"
                        s = "alfa"
                    Case "b", "B"
                        s = "beta"
                    Case "d", "D"
                        s = "del"
                    Case "e", "E"
                        s = "eps"
                    Case "g", "G"
                        s = "gamma"
                    Case "h", "H"
                        s = "eta"
                    Case "l", "L"
                        s = "lam"
                    Case "m", "M"
                        s = "mu"
                    Case "q", "Q"
                        s = "teta"
                    Case "s", "S"
                        s = "sig"
                End Select
            End If
        End If
        Return s
    End Function

    ''' <summary>
    ''' Restituisce la stringa associata ad un titolo
    ''' </summary>
    ''' <param name="t">Titolo da trattare</param>
    Private Function StringaDaTitolo(t As RelETitolo) As String
        'Per ora le stringhe per il titolo
        Return t.Stringa.ToUpper
    End Function

    ''' <summary>
    ''' Converte una cella di tabella in una stringa, eliminando i codici delle note
    ''' </summary>
    Private Function StringaDaCella(rc As RelTabCella) As String
        Dim j As Integer, s As String, t As RelTesto
        'Aggiunge tutte le stringhe separate dalle note
        s = String.Empty
        For j = 0 To rc.NumeroInlinea - 1
            ' Inline items without text, such as note markers, are left out of the cell string.
            If Not rc.Leggi(j).UsaTesto Then Continue For
            t = rc.Leggi(j).Testo
            s += StringaDaTesto(t)
        Next
        Return s
    End Function


#Region "Funzioni di base per la scrittura dummy"
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Funzioni di base per la scrittura dummy
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    ''' <summary>
    ''' Crea un file
    ''' </summary>
    Private Sub TXTCrea(nomefile As String)
        ' Creates or truncates the file and closes it at once, so later appends start from an
        ' empty file. As in TXTApri, failures propagate here, which AvviaNuovo relies on.
        m_tout = New StreamWriter(nomefile, False)
        m_tout.Close()
    End Sub

    ''' <summary>
    ''' Apre il file per l'append
    ''' </summary>
    Private Function TXTApri(nomefile As String) As Boolean
        Try
            ' Appends, so each writer adds to what earlier calls wrote. If opening fails the writer
            ' is set to Nothing and the error reaches the caller, so no block is lost unnoticed.
            m_tout = New StreamWriter(nomefile, True)
        Catch
            m_tout = Nothing
            Throw
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Chiude il file
    ''' </summary>
    Private Function TXTChiudi() As Boolean
        Try
            m_tout.Close()
            m_tout = Nothing
        Catch ex As IOException
            ' A failed flush (e.g. a full disk) leaves the file cut short, so the caller is told.
            Throw
        Catch
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Scrive un testo senza andare a capo
    ''' </summary>
    ''' <param name="testo">testo da scrivere</param>
    Private Function TXTTesto(testo As String) As Boolean
        If m_tout Is Nothing Then Return False
        m_tout.Write(testo)
        Return True
    End Function

    ''' <summary>
    ''' Scrive una riga andando a capo
    ''' </summary>
    ''' <param name="riga">Riga da scrivere</param>
    Private Function TXTRiga(riga As String) As Boolean
        If m_tout Is Nothing Then Return False
        m_tout.WriteLine(riga)
        Return True
    End Function

    ''' <summary>
    ''' Scrive una linea di testo vuota. Il parametro permette di regolare il numero.
    ''' </summary>
    ''' <param name="n">Numero di righe vuote da scrivere</param>
    Private Function TXTRigheVuote(n As Integer) As Boolean
        Dim i As Integer
        If m_tout Is Nothing Then Return False
        For i = 1 To n
            m_tout.WriteLine()
        Next
        Return True
    End Function

#End Region

#End Region

End Class
