''' <summary>
''' A dialog for choosing a site either from a list of named localities or by coordinates, reading
''' the related input and results through the properties of c_ps. At construction, and again
''' whenever the program folder changes, it reads two text files from that folder: a locality list
''' that fills c_rpln, and a grid of parameter rows that is handed to c_ps as SpeReticolo.
''' CtrAggiorna then picks the coordinate source from c_rpla. The m_eventoff flag is raised around
''' each programmatic update so the change handlers do not run CtrAggiorna again in the middle of
''' one. OK and Cancel set DialogResult and close the form.
''' </summary>
Public Class EstFrmPrineraNTC08ParSpeRet
    '
    Private m_eventoff As Boolean
    '
    Private m_dirpro As String
    '
    Private m_dirlav As String
    '
    Private m_titprg As String
    '
    Private m_loc_lonlat() As GenCoppiaStr(Of Double, Double) = {}
    '
    Private m_loc_nom() As String = {}
    '
    Public Sub New()

        ' Raised before InitializeComponent so that any CheckedChanged or SelectedIndexChanged
        ' events fired while the designer builds the controls return at once from the handlers.
        m_eventoff = True

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere le eventuali istruzioni di inizializzazione dopo InitializeComponent().
        '
        m_dirpro = QuasaRix.Direttori.ddol.dirpro
        ' m_dirpro must be set before the two loaders run, because both build their file paths
        ' from it.
        m_dirlav = QuasaRix.Direttori.ddol.dirlav
        m_titprg = QuasaRix.Direttori.titoloprog
        '
        CtrAggiornaDatiLocalita()
        ' The localities are loaded before CtrAggiorna, which indexes m_loc_lonlat by
        ' c_rpln.SelectedIndex; the loader selects item 0 whenever the list is not empty.
        CtrAggiornaDatiReticolo()
        '
        CtrAggiorna()
        m_eventoff = False
        '
    End Sub
    '
    Public Property SpeDirProgra() As String
        Get
            Return m_dirpro
        End Get
        Set(ByVal value As String)
            ' Reloading happens only when the folder actually changes, and both files are read
            ' again from the new folder, followed by a new CtrAggiorna pass.
            If m_dirpro <> value Then
                m_dirpro = value
                '
                m_eventoff = True
                CtrAggiornaDatiLocalita()
                CtrAggiornaDatiReticolo()
                CtrAggiorna()
                m_eventoff = False
            End If
        End Set
    End Property
    '
    Public Property SpeDirLavori() As String
        Get
            Return m_dirlav
        End Get
        Set(ByVal value As String)
            ' Only the stored value changes here; unlike SpeDirProgra, no file is read again.
            If m_dirlav <> value Then
                m_dirlav = value
            End If
        End Set
    End Property
    '
    Public Property SpeTitoloProg() As String
        Get
            Return m_titprg
        End Get
        Set(ByVal value As String)
            If m_titprg <> value Then
                m_titprg = value
            End If
        End Set
    End Property
    '
    Public Property SpeUsaLocalita() As Boolean
        Get
            Return c_rpla.Checked
        End Get
        Set(ByVal value As Boolean)
            ' Assigning Checked can raise CheckedChanged; CtrAggiorna is then called explicitly
            ' under the flag, so the state is consistent even when the value did not change and no
            ' event fired.
            c_rpla.Checked = value
            '
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
    '
    Public Property SpeLocalita() As String
        Get
            ' Returns an empty string when localities are not in use or nothing is selected, so
            ' callers cannot tell those two cases apart.
            If c_rpla.Checked AndAlso c_rpln.SelectedIndex >= 0 Then
                Return m_loc_nom(c_rpln.SelectedIndex)
            Else
                Return String.Empty
            End If
        End Get
        Set(ByVal value As String)
            ' A name not in m_loc_nom gives IndexOf -1, which clears the selection; CtrAggiorna
            ' then leaves the coordinates in c_ps as they were.
            Dim ij As Integer = Array.IndexOf(Of String)(m_loc_nom, value)
            If c_rpln.SelectedIndex <> ij Then
                c_rpln.SelectedIndex = ij
                m_eventoff = True
                CtrAggiorna()
                m_eventoff = False
            End If
        End Set
    End Property
    '
    Public Property SpeLongitudine() As Double
        Get
            ' This and the following properties only pass values to and from c_ps; nothing is
            ' stored in the form.
            Return c_ps.SpeLongitudine
        End Get
        Set(ByVal value As Double)
            c_ps.SpeLongitudine = value
        End Set
    End Property
    '
    Public Property SpeLatitudine() As Double
        Get
            Return c_ps.SpeLatitudine
        End Get
        Set(ByVal value As Double)
            c_ps.SpeLatitudine = value
        End Set
    End Property
    '
    Public Property SpeClasseDUso() As NorNTC14gen08.ClasseDUso
        Get
            Return c_ps.SpeClasseDUso
        End Get
        Set(ByVal value As NorNTC14gen08.ClasseDUso)
            c_ps.SpeClasseDUso = value
        End Set
    End Property
    '
    Public Property SpeVitaNominale() As Double
        Get
            Return c_ps.SpeVitaNominale
        End Get
        Set(ByVal value As Double)
            c_ps.SpeVitaNominale = value
        End Set
    End Property
    '
    Public Property SpeSLUTipo() As NorNTC14gen08.TipoSLUSismico
        Get
            Return c_ps.SpeSLUTipo
        End Get
        Set(ByVal value As NorNTC14gen08.TipoSLUSismico)
            c_ps.SpeSLUTipo = value
        End Set
    End Property
    '
    Public Property SpeSLETipo() As NorNTC14gen08.TipoSLESismico
        Get
            Return c_ps.SpeSLETipo
        End Get
        Set(ByVal value As NorNTC14gen08.TipoSLESismico)
            c_ps.SpeSLETipo = value
        End Set
    End Property
    '
    Public ReadOnly Property SpeErroreCalcolo() As Boolean
        Get
            Return c_ps.SpeErroreCalcolo
        End Get
    End Property
    '
    Public ReadOnly Property SpeSLUDati() As NorNTC14gen08.ParSpeDatoTr
        Get
            Return c_ps.SpeSLUDati
        End Get
    End Property
    '
    Public ReadOnly Property SpeSLEDati() As NorNTC14gen08.ParSpeDatoTr
        Get
            Return c_ps.SpeSLEDati
        End Get
    End Property
    '
    Private Sub CtrAggiornaDatiLocalita()
        ' The parsing format is a copy of the invariant format with "." as the decimal separator
        ' and no group separator, so "1,234" does not parse as one thousand two hundred
        ' thirty-four and the result does not depend on the user's regional settings.
        Dim fp As System.Globalization.NumberFormatInfo = CType(System.Globalization.NumberFormatInfo.InvariantInfo.Clone, System.Globalization.NumberFormatInfo)
        fp.NumberDecimalSeparator = "."
        fp.NumberGroupSeparator = String.Empty
        fp.CurrencyDecimalSeparator = "."
        fp.CurrencyGroupSeparator = String.Empty
        '
        Dim ec As System.Text.Encoding
        ' Latin-1 maps each byte to one character, so accented place names are read without a
        ' byte-order mark.
        ec = System.Text.Encoding.GetEncoding("iso-8859-1")
        '
        Dim fi As String = m_dirpro & System.IO.Path.DirectorySeparatorChar & "coordinate_localita.txt"
        '
        Dim lola As New List(Of GenCoppiaStr(Of Double, Double))
        Dim sloc As New List(Of String)
        '
        If IO.File.Exists(fi) Then
            '
            Dim sr As IO.StreamReader = Nothing
            '
            Try
                sr = New IO.StreamReader(fi, ec)
                '
                Dim lat As Double
                Dim lon As Double
                Dim nom As String
                '
                While sr.Peek <> -1
                    lat = 0.0
                    lon = 0.0
                    nom = String.Empty
                    If Not CtrAggiornaDatiLocalitaRiga(sr, fp, lat, lon, nom) Then Exit While
                    ' The pair is built with longitude as the first argument, while the file lists
                    ' latitude first.
                    lola.Add(New GenCoppiaStr(Of Double, Double)(lon, lat))
                    sloc.Add(nom)
                End While
                '
                m_loc_lonlat = lola.ToArray
                ' The arrays are replaced only after the loop, so if an exception is raised the
                ' previous contents stay and the list below is rebuilt from them.
                m_loc_nom = sloc.ToArray
                ' Both arrays are passed together with the name array first, so any reordering
                ' must keep index ij of m_loc_nom matched to index ij of m_loc_lonlat, which
                ' CtrAggiorna and SpeLocalita rely on.
                Sda.VetOrdinaCrescente(Of String, GenCoppiaStr(Of Double, Double))(m_loc_nom, m_loc_lonlat, m_loc_nom.Length)
                '
                sr.Close()
            Catch ex As Exception
                If Not sr Is Nothing Then
                    sr.Close()
                End If
                MessageBox.Show("Errore: " & ex.Message, m_titprg, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            '
            c_rpln.BeginUpdate()
            c_rpln.Items.Clear()
            For ij As Integer = 0 To m_loc_nom.Length - 1
                ' Each entry shows the name followed by the two coordinates in brackets.
                c_rpln.Items.Add(String.Format("{0} [{1},{2}]", m_loc_nom(ij), m_loc_lonlat(ij).Ele1, m_loc_lonlat(ij).Ele2))
            Next
            If c_rpln.Items.Count > 0 Then
                ' Preselecting the first entry means CtrAggiorna has coordinates to assign as soon
                ' as c_rpla is checked.
                c_rpln.SelectedIndex = 0
            End If
            c_rpln.EndUpdate()
            c_rpln.AutoCompleteSource = AutoCompleteSource.ListItems
            c_rpln.AutoCompleteMode = AutoCompleteMode.Suggest
        End If
    End Sub
    '
    Private Function CtrAggiornaDatiLocalitaRiga(ByVal sr As IO.StreamReader, _
                                                 ByVal fp As System.Globalization.NumberFormatInfo, _
                                                 ByRef lat As Double, _
                                                 ByRef lon As Double, _
                                                 ByRef nom As String) As Boolean
        ' The expected line is "latitude longitude name". For example, "45.5 9.2 Name of place"
        ' gives lat 45.5 at the first space, then lon 9.2, and the remaining text as nom.
        Dim s As String = sr.ReadLine()
        ' Returns False at end of stream.
        If s Is Nothing Then Return False
        s = s.Trim
        '
        Dim ij As Integer
        Dim ss As String
        '
        ij = s.IndexOf(" "c)
        If ij < 0 Then Return False
        ss = s.Substring(0, ij)
        If Not Double.TryParse(ss, System.Globalization.NumberStyles.Number, fp, lat) Then Return False
        ' The substring still starts with the separating space, which the next Trim removes; runs
        ' of several spaces are handled the same way.
        s = s.Substring(ij, s.Length - ij)
        s = s.Trim
        '
        ij = s.IndexOf(" "c)
        ' A line with only two numbers and no name fails here, because no space is left after the
        ' latitude is removed.
        If ij < 0 Then Return False
        ss = s.Substring(0, ij)
        If Not Double.TryParse(ss, System.Globalization.NumberStyles.Number, fp, lon) Then Return False
        s = s.Substring(ij, s.Length - ij)
        s = s.Trim
        '
        nom = s
        ' A name made only of blanks becomes empty after Trim and is rejected.
        If nom.Length <= 0 Then Return False
        '
        Return True
    End Function
    '
    Private Sub CtrAggiornaDatiReticolo()
        ' The same invariant format and encoding as the locality loader are used.
        Dim fp As System.Globalization.NumberFormatInfo = CType(System.Globalization.NumberFormatInfo.InvariantInfo.Clone, System.Globalization.NumberFormatInfo)
        fp.NumberDecimalSeparator = "."
        fp.NumberGroupSeparator = String.Empty
        fp.CurrencyDecimalSeparator = "."
        fp.CurrencyGroupSeparator = String.Empty
        '
        Dim ec As System.Text.Encoding
        ec = System.Text.Encoding.GetEncoding("iso-8859-1")
        '
        Dim fi As String = m_dirpro & System.IO.Path.DirectorySeparatorChar & "parametri_per_spettro.txt"
        Dim pr As New NorNTC14gen08.ParSpeReticolo()
        '
        If IO.File.Exists(fi) Then
            '
            Dim sr As IO.StreamReader = Nothing
            '
            Try
                sr = New IO.StreamReader(fi, ec)
                '
                Dim sx As String
                Dim pp As NorNTC14gen08.ParSpeDatoPunto
                Dim sv() As String
                '
                sx = sr.ReadLine()
                While sr.Peek <> -1
                    sx = sr.ReadLine()
                    sv = sx.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                    ' Only rows with exactly 30 blank-separated fields are taken: an id,
                    ' longitude, latitude, then nine triples (AgInGDecimi, F0, Tc) for return
                    ' periods 30 through 2475. For example, the triple for period 475 is at fields
                    ' 21 to 23. Rows of any other length are skipped without notice.
                    If (Not sv Is Nothing) AndAlso (sv.Length = 30) Then
                        pp = New NorNTC14gen08.ParSpeDatoPunto()
                        ' Integer.Parse and Double.Parse throw on a malformed number, which ends
                        ' the read and jumps to the Catch.
                        pp.Id = Integer.Parse(sv(0), fp)
                        pp.Longitudine = Double.Parse(sv(1), fp)
                        pp.Latitudine = Double.Parse(sv(2), fp)
                        pp.DatiTr30.AgInGDecimi = Double.Parse(sv(3), fp)
                        pp.DatiTr30.F0 = Double.Parse(sv(4), fp)
                        pp.DatiTr30.Tc = Double.Parse(sv(5), fp)
                        pp.DatiTr50.AgInGDecimi = Double.Parse(sv(6), fp)
                        pp.DatiTr50.F0 = Double.Parse(sv(7), fp)
                        pp.DatiTr50.Tc = Double.Parse(sv(8), fp)
                        pp.DatiTr72.AgInGDecimi = Double.Parse(sv(9), fp)
                        pp.DatiTr72.F0 = Double.Parse(sv(10), fp)
                        pp.DatiTr72.Tc = Double.Parse(sv(11), fp)
                        pp.DatiTr101.AgInGDecimi = Double.Parse(sv(12), fp)
                        pp.DatiTr101.F0 = Double.Parse(sv(13), fp)
                        pp.DatiTr101.Tc = Double.Parse(sv(14), fp)
                        pp.DatiTr140.AgInGDecimi = Double.Parse(sv(15), fp)
                        pp.DatiTr140.F0 = Double.Parse(sv(16), fp)
                        pp.DatiTr140.Tc = Double.Parse(sv(17), fp)
                        pp.DatiTr201.AgInGDecimi = Double.Parse(sv(18), fp)
                        pp.DatiTr201.F0 = Double.Parse(sv(19), fp)
                        pp.DatiTr201.Tc = Double.Parse(sv(20), fp)
                        pp.DatiTr475.AgInGDecimi = Double.Parse(sv(21), fp)
                        pp.DatiTr475.F0 = Double.Parse(sv(22), fp)
                        pp.DatiTr475.Tc = Double.Parse(sv(23), fp)
                        pp.DatiTr975.AgInGDecimi = Double.Parse(sv(24), fp)
                        pp.DatiTr975.F0 = Double.Parse(sv(25), fp)
                        pp.DatiTr975.Tc = Double.Parse(sv(26), fp)
                        pp.DatiTr2475.AgInGDecimi = Double.Parse(sv(27), fp)
                        pp.DatiTr2475.F0 = Double.Parse(sv(28), fp)
                        pp.DatiTr2475.Tc = Double.Parse(sv(29), fp)
                        pr.Aggiungi(pp)
                    End If
                End While
                '
                sr.Close()
            Catch ex As Exception
                If Not sr Is Nothing Then
                    sr.Close()
                End If
                ' After an error the grid keeps the rows added so far, and it is still assigned
                ' below.
                MessageBox.Show("Errore: " & ex.Message, m_titprg, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            '
            c_ps.SpeReticolo = pr
        End If
    End Sub
    '
    Private Sub CtrAggiorna()
        ' When checked, the coordinates come from the selected locality and c_rpln is enabled;
        ' otherwise c_ps.SpeCoordinateAttive is set to True and the list is disabled.
        If c_rpla.Checked Then
            c_ps.SpeCoordinateAttive = False
            c_rpln.Enabled = True
            If c_rpln.SelectedIndex >= 0 Then
                ' Ele1 and Ele2 are passed in the order the pair was built, longitude first.
                Call c_ps.SpeAssegnaCoordinate(m_loc_lonlat(c_rpln.SelectedIndex).Ele1, m_loc_lonlat(c_rpln.SelectedIndex).Ele2)
            End If
        Else
            c_ps.SpeCoordinateAttive = True
            c_rpln.Enabled = False
        End If
    End Sub
    '
    Private Sub c_rpla_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_rpla.CheckedChanged
        ' Skips programmatic changes, and sets the flag itself so that control changes made inside
        ' CtrAggiorna cannot re-enter this handler.
        If m_eventoff Then Exit Sub
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub
    '
    Private Sub c_rpln_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles c_rpln.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub
    '
    Private Sub c_bt_ok_Click(sender As System.Object, e As System.EventArgs) Handles c_bt_ok.Click
        ' DialogResult is set before Close so a caller using ShowDialog receives OK and can then
        ' read the Spe properties.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    '
    Private Sub c_bt_ann_Click(sender As System.Object, e As System.EventArgs) Handles c_bt_ann.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    '
End Class
