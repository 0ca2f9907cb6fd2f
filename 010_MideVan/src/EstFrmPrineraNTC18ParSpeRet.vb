' Lets the user choose the site for the spectral parameters, either from a list of named
' localities or by entering coordinates, and exposes the results held by c_ps. At construction,
' and whenever the program directory changes, it reads two text files from that directory. The
' locality list fills c_rpln. The grid of points, with AgInGDecimi, F0 and Tc for each return
' period, is handed to c_ps as its SpeReticolo. CtrAggiorna then syncs the controls: with c_rpla
' checked, the chosen locality's coordinates are pushed into c_ps and c_ps's own coordinate entry
' is switched off. m_eventoff is held True around every update made by code, so the change
' handlers don't run CtrAggiorna again while controls are being filled.
Imports System
Imports System.IO
Public Class EstFrmPrineraNTC18ParSpeRet
    ''' <summary>
    ''' Re-entrancy guard: while True, c_rpla_CheckedChanged and c_rpln_SelectedIndexChanged return
    ''' at once instead of calling CtrAggiorna.
    ''' </summary>
    Private m_eventoff As Boolean
    Private m_dirpro As String
    Private m_dirlav As String
    Private m_titprg As String
    ''' <summary>
    ''' Coordinates of each locality, with Ele1 as longitude and Ele2 as latitude; index i matches
    ''' m_loc_nom(i) and item i of c_rpln. It starts empty, so the refill loop in
    ''' CtrAggiornaDatiLocalita runs zero times when no file was read.
    ''' </summary>
    Private m_loc_lonlat As GenCoppiaStr(Of Double, Double)() = New List(Of GenCoppiaStr(Of Double, Double))().ToArray()
    ''' <summary>
    ''' Bare locality names, used by SpeLocalita, because the c_rpln item text also carries the
    ''' coordinates.
    ''' </summary>
    Private m_loc_nom As String() = New List(Of String)().ToArray()

    Public Sub New()
        ' Set before InitializeComponent so that events raised while the designer code and the two
        ' loaders set control values are ignored.
        m_eventoff = True
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        m_dirpro = QuasaRix.Direttori.ddol.dirpro
        m_dirlav = QuasaRix.Direttori.ddol.dirlav
        m_titprg = QuasaRix.Direttori.titoloprog
        ' Order matters: localities and grid are loaded before CtrAggiorna pushes the first
        ' selected locality into c_ps.
        CtrAggiornaDatiLocalita()
        CtrAggiornaDatiReticolo()
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Public Property SpeDirProgra() As String
        Get
            Return m_dirpro
        End Get
        Set(ByVal value As String)
            ' A new program directory reloads both files from that folder; if a file is missing
            ' there, the data previously loaded from it stays.
            If (m_dirpro <> value) Then
                m_dirpro = value
                m_eventoff = True
                CtrAggiornaDatiLocalita()
                CtrAggiornaDatiReticolo()
                CtrAggiorna()
                m_eventoff = False
            End If
        End Set
    End Property

    Public Property SpeDirLavori() As String
        Get
            Return m_dirlav
        End Get
        Set(ByVal value As String)
            If (m_dirlav <> value) Then
                m_dirlav = value
            End If
        End Set
    End Property

    Public Property SpeTitoloProg() As String
        Get
            Return m_titprg
        End Get
        Set(ByVal value As String)
            ' The title is the caption of the error boxes shown by the two loaders.
            If (m_titprg <> value) Then
                m_titprg = value
            End If
        End Set
    End Property

    Public Property SpeUsaLocalita() As Boolean
        Get
            Return c_rpla.Checked
        End Get
        Set(ByVal value As Boolean)
            ' The refresh runs even when the value is unchanged, re-applying the enabled state of
            ' c_rpln and of c_ps's coordinate entry.
            c_rpla.Checked = value
            m_eventoff = True
            CtrAggiorna()
            m_eventoff = False
        End Set
    End Property
    Public Property SpeLocalita() As String
        Get
            ' Returns the bare name from m_loc_nom, not the combo text; it is empty when locality
            ' mode is off or nothing is selected.
            If (c_rpla.Checked AndAlso c_rpln.SelectedIndex >= 0) Then
                Return m_loc_nom(c_rpln.SelectedIndex)
            End If
            Return String.Empty
        End Get
        Set(ByVal value As String)
            ' Exact, case-sensitive match on the bare name; an unknown name gives -1, which clears
            ' the selection, and CtrAggiorna then assigns no coordinates.
            Dim i As Integer = Array.IndexOf(m_loc_nom, value)
            If (c_rpln.SelectedIndex <> i) Then
                c_rpln.SelectedIndex = i
                m_eventoff = True
                CtrAggiorna()
                m_eventoff = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' This property and those below pass straight through to c_ps; the form adds no checks or
    ''' conversions.
    ''' </summary>
    Public Property SpeLongitudine() As Double
        Get
            Return c_ps.SpeLongitudine
        End Get
        Set(ByVal value As Double)
            c_ps.SpeLongitudine = value
        End Set
    End Property

    Public Property SpeLatitudine() As Double
        Get
            Return c_ps.SpeLatitudine
        End Get
        Set(ByVal value As Double)
            c_ps.SpeLatitudine = value
        End Set
    End Property

    Public Property SpeClasseDUso() As NorNTC17gen18.ClasseDUso
        Get
            Return c_ps.SpeClasseDUso
        End Get
        Set(ByVal value As NorNTC17gen18.ClasseDUso)
            c_ps.SpeClasseDUso = value
        End Set
    End Property

    Public Property SpeVitaNominale() As Double
        Get
            Return c_ps.SpeVitaNominale
        End Get
        Set(ByVal value As Double)
            c_ps.SpeVitaNominale = value
        End Set
    End Property

    Public Property SpeSLUTipo() As NorNTC17gen18.TipoSLUSismico
        Get
            Return c_ps.SpeSLUTipo
        End Get
        Set(ByVal value As NorNTC17gen18.TipoSLUSismico)
            c_ps.SpeSLUTipo = value
        End Set
    End Property

    Public Property SpeSLUTipoAttivo() As Boolean
        Get
            Return c_ps.SpeSLUTipoAttivo
        End Get
        Set(ByVal value As Boolean)
            c_ps.SpeSLUTipoAttivo = value
        End Set
    End Property

    Public Property SpeSLETipo() As NorNTC17gen18.TipoSLESismico
        Get
            Return c_ps.SpeSLETipo
        End Get
        Set(ByVal value As NorNTC17gen18.TipoSLESismico)
            c_ps.SpeSLETipo = value
        End Set
    End Property

    Public Property SpeSLETipoAttivo() As Boolean
        Get
            Return c_ps.SpeSLETipoAttivo
        End Get
        Set(ByVal value As Boolean)
            c_ps.SpeSLETipoAttivo = value
        End Set
    End Property

    Public ReadOnly Property SpeErroreCalcolo() As Boolean
        Get
            Return c_ps.SpeErroreCalcolo
        End Get
    End Property

    Public ReadOnly Property SpeSLUDati() As NorNTC17gen18.ParSpeDatoTr
        Get
            Return c_ps.SpeSLUDati
        End Get
    End Property

    Public ReadOnly Property SpeSLEDati() As NorNTC17gen18.ParSpeDatoTr
        Get
            Return c_ps.SpeSLEDati
        End Get
    End Property

    Public ReadOnly Property SpeSLCDati() As NorNTC17gen18.ParSpeDatoTr
        Get
            Return c_ps.SpeSLCDati
        End Get
    End Property

    Public ReadOnly Property SpeSLVDati() As NorNTC17gen18.ParSpeDatoTr
        Get
            Return c_ps.SpeSLVDati
        End Get
    End Property

    Public ReadOnly Property SpeSLDDati() As NorNTC17gen18.ParSpeDatoTr
        Get
            Return c_ps.SpeSLDDati
        End Get
    End Property

    Public ReadOnly Property SpeSLODati() As NorNTC17gen18.ParSpeDatoTr
        Get
            Return c_ps.SpeSLODati
        End Get
    End Property

    Private Sub CtrAggiornaDatiLocalita()
        ' Invariant format with "." as the decimal separator and no group separator, so the file
        ' reads the same under any system culture.
        Dim nif As Globalization.NumberFormatInfo = Globalization.NumberFormatInfo.InvariantInfo.Clone()
        nif.NumberDecimalSeparator = "."
        nif.NumberGroupSeparator = String.Empty
        nif.CurrencyDecimalSeparator = "."
        nif.CurrencyGroupSeparator = String.Empty
        ' The file is decoded as single-byte ISO-8859-1.
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("iso-8859-1")
        Dim fn As String = m_dirpro & Path.DirectorySeparatorChar & "coordinate_localita.txt"
        Dim loc_lonlat As New List(Of GenCoppiaStr(Of Double, Double))()
        Dim loc_nom As New List(Of String)()
        If (IO.File.Exists(fn)) Then
            Dim sr As StreamReader = Nothing
            Try
                sr = New StreamReader(fn, enc)
                ' Reading stops at the first line that fails to parse, blank lines included, and
                ' keeps the localities read so far.
                Do While (sr.Peek() <> -1)
                    Dim lat As Double = 0
                    Dim lon As Double = 0
                    Dim nom As String = String.Empty
                    If (Not CtrAggiornaDatiLocalitaRiga(sr, nif, lat, lon, nom)) Then
                        Exit Do
                    End If
                    ' The pair is built as (lon, lat), the reverse of the file's column order.
                    Call loc_lonlat.Add(New GenCoppiaStr(Of Double, Double)(lon, lat))
                    Call loc_nom.Add(nom)
                Loop
                m_loc_lonlat = loc_lonlat.ToArray()
                m_loc_nom = loc_nom.ToArray()
                ' Called with both arrays and their length; CtrAggiorna and SpeLocalita assume
                ' that index i of each still refers to the same locality afterwards.
                Call Sda.VetOrdinaCrescente(Of String, GenCoppiaStr(Of Double, Double))(m_loc_nom, m_loc_lonlat, m_loc_nom.Length)
                sr.Close()
            Catch ex As Exception
                If (sr IsNot Nothing) Then
                    sr.Close()
                End If
                ' If reading fails mid-file, the arrays from the previous load (empty the first
                ' time) remain, since they are replaced only after the loop.
                MessageBox.Show("Errore: " & ex.Message, m_titprg, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            c_rpln.BeginUpdate()
            c_rpln.Items.Clear()
            For i As Integer = 0 To m_loc_nom.Length - 1
                ' File line "45.1 7.5 Alpha" shows as "Alpha [7.5,45.1]"; the numbers use the
                ' current culture, so they may show a comma decimal.
                c_rpln.Items.Add(String.Format("{0} [{1},{2}]", m_loc_nom(i), m_loc_lonlat(i).Ele1, m_loc_lonlat(i).Ele2))
            Next
            If (c_rpln.Items.Count > 0) Then
                ' This raises SelectedIndexChanged, which is ignored because both callers hold
                ' m_eventoff True.
                c_rpln.SelectedIndex = 0
            End If
            c_rpln.EndUpdate()
            ' Lets the user type a name and pick from suggestions drawn from the items.
            c_rpln.AutoCompleteSource = AutoCompleteSource.ListItems
            c_rpln.AutoCompleteMode = AutoCompleteMode.Suggest
        End If
    End Sub

    Private Function CtrAggiornaDatiLocalitaRiga( _
            ByVal sr As StreamReader, _
            ByVal fp As Globalization.NumberFormatInfo, _
            ByRef lat As Double, _
            ByRef lon As Double, _
            ByRef nom As String) As Boolean
        ' Expected line: latitude, space, longitude, space, name; the name is the rest of the line
        ' and may contain spaces, so "45.1 7.5 San Pietro" gives lat 45.1, lon 7.5, nom "San
        ' Pietro".
        Dim ln As String = sr.ReadLine
        If (ln Is Nothing) Then
            Return False
        End If
        ' Because the remainder is trimmed again after each cut, leading spaces and runs of spaces
        ' between fields are accepted.
        ln = ln.Trim()
        Dim i As Integer = ln.IndexOf(" "c)
        If (i < 0) Then
            Return False
        End If
        Dim slat As String = ln.Substring(0, i)
        If (Not Double.TryParse(slat, Globalization.NumberStyles.Number, fp, lat)) Then
            Return False
        End If
        ln = ln.Substring(i, ln.Length - i)
        ln = ln.Trim()
        i = ln.IndexOf(" "c)
        ' A line holding only two numbers stops here, since the trimmed remainder has no space
        ' left.
        If (i < 0) Then
            Return False
        End If
        Dim slon As String = ln.Substring(0, i)
        If (Not Double.TryParse(slon, Globalization.NumberStyles.Number, fp, lon)) Then
            Return False
        End If
        ln = ln.Substring(i, ln.Length - i)
        ln = ln.Trim()
        nom = ln
        If (nom.Length <= 0) Then
            Return False
        End If
        Return True
    End Function

    Private Sub CtrAggiornaDatiReticolo()
        Dim nif As Globalization.NumberFormatInfo = Globalization.NumberFormatInfo.InvariantInfo.Clone()
        nif.NumberDecimalSeparator = "."
        nif.NumberGroupSeparator = String.Empty
        nif.CurrencyDecimalSeparator = "."
        nif.CurrencyGroupSeparator = String.Empty
        Dim enc As System.Text.Encoding = System.Text.Encoding.GetEncoding("iso-8859-1")
        Dim fn As String = m_dirpro & Path.DirectorySeparatorChar & "parametri_per_spettro.txt"
        Dim ret As New NorNTC17gen18.ParSpeReticolo()
        If (IO.File.Exists(fn)) Then
            Dim sr As StreamReader = Nothing
            Try
                sr = New StreamReader(fn, enc)
                ' The first line is read and discarded as a header.
                Dim l As String = sr.ReadLine()
                Dim d As NorNTC17gen18.ParSpeDatoPunto
                Do While (sr.Peek() <> -1)
                    l = sr.ReadLine()
                    ' Only lines with exactly 30 fields are used; others are skipped silently,
                    ' unlike the locality file, where a bad line ends reading.
                    Dim w() As String = l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                    If (w IsNot Nothing) Then
                        If (w.Length = 30) Then
                            d = New NorNTC17gen18.ParSpeDatoPunto()
                            ' Columns are id, longitude, latitude (the opposite order to
                            ' coordinate_localita.txt), then nine triples of AgInGDecimi, F0 and
                            ' Tc for DatiTr30, 50, 72, 101, 140, 201, 475, 975 and 2475.
                            d.Id = Integer.Parse(w(0), nif)
                            d.Longitudine = Double.Parse(w(1), nif)
                            d.Latitudine = Double.Parse(w(2), nif)
                            d.DatiTr30.AgInGDecimi = Double.Parse(w(3), nif)
                            d.DatiTr30.F0 = Double.Parse(w(4), nif)
                            d.DatiTr30.Tc = Double.Parse(w(5), nif)
                            d.DatiTr50.AgInGDecimi = Double.Parse(w(6), nif)
                            d.DatiTr50.F0 = Double.Parse(w(7), nif)
                            d.DatiTr50.Tc = Double.Parse(w(8), nif)
                            d.DatiTr72.AgInGDecimi = Double.Parse(w(9), nif)
                            d.DatiTr72.F0 = Double.Parse(w(10), nif)
                            d.DatiTr72.Tc = Double.Parse(w(11), nif)
                            d.DatiTr101.AgInGDecimi = Double.Parse(w(12), nif)
                            d.DatiTr101.F0 = Double.Parse(w(13), nif)
                            d.DatiTr101.Tc = Double.Parse(w(14), nif)
                            d.DatiTr140.AgInGDecimi = Double.Parse(w(15), nif)
                            d.DatiTr140.F0 = Double.Parse(w(16), nif)
                            d.DatiTr140.Tc = Double.Parse(w(17), nif)
                            d.DatiTr201.AgInGDecimi = Double.Parse(w(18), nif)
                            d.DatiTr201.F0 = Double.Parse(w(19), nif)
                            d.DatiTr201.Tc = Double.Parse(w(20), nif)
                            d.DatiTr475.AgInGDecimi = Double.Parse(w(21), nif)
                            d.DatiTr475.F0 = Double.Parse(w(22), nif)
                            d.DatiTr475.Tc = Double.Parse(w(23), nif)
                            d.DatiTr975.AgInGDecimi = Double.Parse(w(24), nif)
                            d.DatiTr975.F0 = Double.Parse(w(25), nif)
                            d.DatiTr975.Tc = Double.Parse(w(26), nif)
                            d.DatiTr2475.AgInGDecimi = Double.Parse(w(27), nif)
                            d.DatiTr2475.F0 = Double.Parse(w(28), nif)
                            d.DatiTr2475.Tc = Double.Parse(w(29), nif)
                            Call ret.Aggiungi(d)
                        End If
                    End If
                Loop
                sr.Close()
            Catch ex As Exception
                If (sr IsNot Nothing) Then
                    sr.Close()
                End If
                ' A value that fails to parse throws and ends reading, so the grid holds only the
                ' points added before that line.
                MessageBox.Show("Errore: " & ex.Message, m_titprg, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            ' Assigned even after an error, so c_ps may get a partial grid; the assignment is
            ' skipped only when the file is missing.
            c_ps.SpeReticolo = ret
        End If
    End Sub

    Private Sub CtrAggiorna()
        If (c_rpla.Checked) Then
            ' In locality mode, c_ps's own coordinate entry is off and the selected locality's
            ' longitude (Ele1) and latitude (Ele2) are assigned to it.
            c_ps.SpeCoordinateAttive = False
            c_rpln.Enabled = True
            If (c_rpln.SelectedIndex >= 0) Then
                ' With no selection (an empty list or an unknown SpeLocalita), c_ps keeps whatever
                ' coordinates it had.
                c_ps.SpeAssegnaCoordinate(m_loc_lonlat(c_rpln.SelectedIndex).Ele1, m_loc_lonlat(c_rpln.SelectedIndex).Ele2)
            End If
        Else
            c_ps.SpeCoordinateAttive = True
            c_rpln.Enabled = False
        End If
    End Sub

    Private Sub c_rpla_CheckedChanged(sender As Object, e As EventArgs) Handles c_rpla.CheckedChanged
        ' Ignored when the change came from code holding m_eventoff.
        If (m_eventoff) Then
            Exit Sub
        End If
        ' Held True during CtrAggiorna so that control changes it causes don't recurse into this
        ' handler.
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_rpln_SelectedIndexChanged(sender As Object, e As EventArgs) Handles c_rpln.SelectedIndexChanged
        If (m_eventoff) Then
            Exit Sub
        End If
        m_eventoff = True
        CtrAggiorna()
        m_eventoff = False
    End Sub

    Private Sub c_bt_ok_Click(sender As Object, e As EventArgs) Handles c_bt_ok.Click
        ' DialogResult lets a ShowDialog caller tell confirm from cancel; Close then ends the
        ' dialog.
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub c_bt_ann_Click(sender As Object, e As EventArgs) Handles c_bt_ann.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class
