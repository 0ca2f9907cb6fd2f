''' <summary>
''' Edits one named constraint record of the "Generico" type, which holds three S values and three R
''' values, beside a ListView of all constraint records read from the working directory. The fields
''' hold the edit state. CtrAggiornaVinGen copies them into the input controls, and CtrAggiornaLista
''' rebuilds the list, highlighting the generic record whose name matches. The m_eventoff flag is
''' raised around every refresh done in code, so the controls' change handlers do not write back
''' into the fields; it also starts True until the constructor ends. Selecting a generic row copies
''' only its name. OK calls AggiornaVincoli, which, after asking the user, replaces or appends the
''' record and writes the whole array back; the form closes only on success.
''' </summary>
Public Class EstFrmPrineraVincoli

    '
    ' Dichiarazioni private
    '
    Private m_eventoff As Boolean = True
    ''' <summary>
    ''' Working directory used for every read and write of the constraint records; changing it
    ''' through VinDirLavori re-reads and redraws the list.
    ''' </summary>
    Private m_dirlav As String
    Private m_titprg As String
    Private m_vin_nome As String
    ''' <summary>
    ''' The six values written into the generic record, passed to ImpostaDaPalisol in the order sx,
    ''' sy, sz, rx, ry, rz; they all start at 0.
    ''' </summary>
    Private m_gen_sx As Double
    Private m_gen_sy As Double
    Private m_gen_sz As Double
    Private m_gen_rx As Double
    Private m_gen_ry As Double
    Private m_gen_rz As Double

    '
    ' Costruttore
    '
    Public Sub New()
        InitializeComponent()
        ' Defaults taken from QuasaRix.Direttori; the caller can change them later through
        ' VinDirLavori and VinTitoloProg, which re-read the records.
        m_dirlav = QuasaRix.Direttori.ddol.dirlav
        m_titprg = QuasaRix.Direttori.titoloprog
        m_vin_nome = String.Empty
        m_gen_sx = 0.0
        m_gen_sy = 0.0
        m_gen_sz = 0.0
        m_gen_rx = 0.0
        m_gen_ry = 0.0
        m_gen_rz = 0.0
        ' m_eventoff is still True from its initializer here, so the change events raised while
        ' filling the controls return early and leave the fields untouched.
        CtrAggiornaLista()
        CtrAggiornaVinGen()
        m_eventoff = False
    End Sub

    Public Property VinDirLavori() As String
        Get
            Return m_dirlav
        End Get
        Set(ByVal value As String)
            ' Refreshes only on a real change, so assigning the same value does not re-read the
            ' records from disk.
            If m_dirlav <> value Then
                m_dirlav = value
                m_eventoff = True
                CtrAggiornaLista()
                m_eventoff = False
            End If
        End Set
    End Property


    Public Property VinTitoloProg() As String
        Get
            Return m_titprg
        End Get
        Set(ByVal value As String)
            If m_titprg <> value Then
                m_titprg = value
                m_eventoff = True
                CtrAggiornaLista()
                m_eventoff = False
            End If
        End Set
    End Property


    Public Property VinNome() As String
        Get
            Return m_vin_nome
        End Get
        Set(ByVal value As String)
            ' Controls are refreshed first so the name box shows the new name without its
            ' TextChanged handler running; the list is then rebuilt to move the highlight.
            m_vin_nome = value
            m_eventoff = True
            CtrAggiornaVinGen()
            CtrAggiornaLista()
            m_eventoff = False
        End Set
    End Property


    Public Property VinGenSx() As Double
        Get
            Return m_gen_sx
        End Get
        Set(ByVal value As Double)
            ' The list does not show these values, so only the input controls are refreshed.
            m_gen_sx = value
            m_eventoff = True
            CtrAggiornaVinGen()
            m_eventoff = False
        End Set
    End Property


    Public Property VinGenSy() As Double
        Get
            Return m_gen_sy
        End Get
        Set(ByVal value As Double)
            m_gen_sy = value
            m_eventoff = True
            CtrAggiornaVinGen()
            m_eventoff = False
        End Set
    End Property


    Public Property VinGenSz() As Double
        Get
            Return m_gen_sz
        End Get
        Set(ByVal value As Double)
            m_gen_sz = value
            m_eventoff = True
            CtrAggiornaVinGen()
            m_eventoff = False
        End Set
    End Property


    Public Property VinGenRx() As Double
        Get
            Return m_gen_rx
        End Get
        Set(ByVal value As Double)
            m_gen_rx = value
            m_eventoff = True
            CtrAggiornaVinGen()
            m_eventoff = False
        End Set
    End Property


    Public Property VinGenRy() As Double
        Get
            Return m_gen_ry
        End Get
        Set(ByVal value As Double)
            m_gen_ry = value
            m_eventoff = True
            CtrAggiornaVinGen()
            m_eventoff = False
        End Set
    End Property


    Public Property VinGenRz() As Double
        Get
            Return m_gen_rz
        End Get
        Set(ByVal value As Double)
            m_gen_rz = value
            m_eventoff = True
            CtrAggiornaVinGen()
            m_eventoff = False
        End Set
    End Property


    '
    ' Aggiornamento lista
    '
    Private Sub CtrAggiornaLista()
        Dim sch As EstPrinera.SchedaVincolo()
        ' Records are read again on every refresh, so the list always mirrors what the reader
        ' currently returns rather than a cached copy.
        sch = EstPrinera.LeggiSchedeVincolo(m_dirlav, m_titprg, c_msg)

        '
        ' Aggiornamento ListView
        '
        Dim j As Integer
        Dim li As ListViewItem
        ' Painting is suspended while columns and groups are recreated from scratch, which keeps
        ' Groups(0) as the generic group and Groups(1) as the others on every rebuild.
        c_lv.BeginUpdate()
        c_lv.Items.Clear()
        c_lv.Groups.Clear()
        c_lv.Columns.Clear()
        c_lv.Columns.Add("Num.", 50, HorizontalAlignment.Left)
        c_lv.Columns.Add("Descrizione", 200, HorizontalAlignment.Left)
        c_lv.Columns.Add("Nome", 300, HorizontalAlignment.Left)
        c_lv.Groups.Add("0", "Vincoli di tipo ""Generico""")
        c_lv.Groups.Add("1", "Vincoli di altro tipo (non modificabili)")
        For j = 0 To sch.Length - 1
            li = New ListViewItem
            ' The Num column is the 1-based array position; the selection handler subtracts 1 to
            ' get the index back, so the third record shows "3" and maps to index 2.
            li.Text = (j + 1).ToString
            li.SubItems.Add(EstPrinera.NomeTipoVincolo(sch(j).Tipo))
            li.SubItems.Add(sch(j).Nome)
            If sch(j).Tipo = EstPrinera.TipoVincolo.Generico Then
                li.Group = c_lv.Groups(0)
                ' Only a generic record with a non-empty name equal to the edited name is
                ' highlighted; records of other types are never highlighted.
                If Not String.IsNullOrEmpty(sch(j).Nome) AndAlso sch(j).Nome = m_vin_nome Then
                    li.BackColor = Color.Red
                    li.ForeColor = Color.White
                End If
            Else
                li.Group = c_lv.Groups(1)
            End If
            c_lv.Items.Add(li)
        Next
        c_lv.EndUpdate()
    End Sub


    Private Sub CtrAggiornaVinGen()
        ' Setting these properties raises the controls' change events, which is why every caller
        ' wraps this call with m_eventoff set to True.
        c_vin_nome.Text = m_vin_nome
        c_gen_sx.NumValore = m_gen_sx
        c_gen_sy.NumValore = m_gen_sy
        c_gen_sz.NumValore = m_gen_sz
        c_gen_rx.NumValore = m_gen_rx
        c_gen_ry.NumValore = m_gen_ry
        c_gen_rz.NumValore = m_gen_rz
    End Sub


    '
    ' Aggiorna elenco vincoli
    '
    Private Function AggiornaVincoli() As Boolean

        '
        ' Nome nullo
        '
        If String.IsNullOrEmpty(m_vin_nome) Then
            ' An empty name stops the save before anything is read or written, and the form stays
            ' open.
            MessageBox.Show("Specificare un nome valido per il vincolo", m_titprg, _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If

        '
        ' Legge schede vincolo
        '
        Dim sch As EstPrinera.SchedaVincolo()
        ' Records are re-read here, so the write is based on the current contents of the working
        ' directory rather than on the list as drawn.
        sch = EstPrinera.LeggiSchedeVincolo(m_dirlav, m_titprg, c_msg)

        '
        ' Determina se è il caso di ridimensionare l'array
        '
        Dim i As Integer
        Dim k As Integer
        Dim nsch As EstPrinera.SchedaVincolo()
        Dim j As Integer
        i = -1
        ' The first generic record with the same name is the match; records of other types with
        ' that name are ignored, and i stays -1 when nothing matches.
        For j = 0 To sch.Length - 1
            If sch(j).Tipo = EstPrinera.TipoVincolo.Generico AndAlso _
                 sch(j).Nome = m_vin_nome Then
                i = j
                Exit For
            End If
        Next
        If i >= 0 Then
            If MessageBox.Show(String.Format("Sostituire la scheda vincolo di tipo generico esistente (Num. {0}, Nome ""{1}"")?", _
                                             i + 1, sch(i).Nome), m_titprg, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                ' Declining the replacement abandons the save rather than adding a second record
                ' with the same name.
                i = -1
            End If
        Else
            If MessageBox.Show(String.Format("Aggiungere una nuova scheda vincolo di tipo generico (Num. {0}, Nome ""{1}"")?", _
                                             sch.Length + 1, m_vin_nome), m_titprg, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' The new array has Length + 1 elements; with 4 existing records the new one goes
                ' at index 4, which the prompt showed as Num. 5.
                ReDim nsch(0 To sch.Length)
                For k = 0 To sch.Length - 1
                    nsch(k) = sch(k)
                Next
                ' A blank record is created at the end; its contents come entirely from
                ' ImpostaDaPalisol below.
                nsch(sch.Length) = New EstPrinera.SchedaVincolo
                sch = nsch
                i = sch.Length - 1
            End If
        End If
        ' Reached with i < 0 when either prompt is declined, so nothing is written.
        If i < 0 Then Return False
        sch(i).ImpostaDaPalisol(m_vin_nome, m_gen_sx, m_gen_sy, m_gen_sz, m_gen_rx, m_gen_ry, m_gen_rz)
        ' The whole array is written back, and its result decides whether OK closes the form.
        Return EstPrinera.ScriviSchedeVincolo(m_dirlav, sch, m_titprg, c_msg)
    End Function


    '
    ' Eventi
    '
    Private Sub c_lv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_lv.SelectedIndexChanged
        If m_eventoff Then Return
        If c_lv.SelectedItems.Count <= 0 Then Return
        Dim i As Integer
        ' The Num text gives the index; it is bounds-checked against a fresh read, because the
        ' records may differ from those shown.
        i = Int32.Parse(c_lv.SelectedItems(0).Text) - 1
        Dim sch As EstPrinera.SchedaVincolo()
        sch = EstPrinera.LeggiSchedeVincolo(m_dirlav, m_titprg, c_msg)
        If i >= 0 AndAlso i < sch.Length AndAlso _
           sch(i).Tipo = EstPrinera.TipoVincolo.Generico AndAlso _
           Not String.IsNullOrEmpty(sch(i).Nome) Then
            ' Only the name is taken from the selected record; the six values in the fields and
            ' controls stay as they were.
            m_vin_nome = sch(i).Nome
            m_eventoff = True
            CtrAggiornaVinGen()
            CtrAggiornaLista()
            m_eventoff = False
        End If
    End Sub

    Private Sub c_vin_nome_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_vin_nome.TextChanged
        If m_eventoff Then Return
        ' Typing a name updates the highlight in the list as each character is entered, without
        ' reloading any values.
        m_vin_nome = c_vin_nome.Text
        m_eventoff = True
        CtrAggiornaLista()
        m_eventoff = False
    End Sub

    Private Sub c_gen_sx_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gen_sx.ISNumTextChanged
        If m_eventoff Then Return
        ' The guard skips this copy when CtrAggiornaVinGen itself set the control, so only user
        ' edits reach the field.
        m_gen_sx = c_gen_sx.NumValore
    End Sub

    Private Sub c_gen_sx_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_gen_sx.ISNumTextChanging
        If m_eventoff Then Return
        ' An edit is rejected when the new value is negative, while zero is accepted; the other
        ' five values follow the same rule.
        e.ConsentiModifica = True
        If e.ValoreNuovo < 0 Then e.ConsentiModifica = False
    End Sub


    Private Sub c_gen_sy_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gen_sy.ISNumTextChanged
        If m_eventoff Then Return
        m_gen_sy = c_gen_sy.NumValore
    End Sub

    Private Sub c_gen_sy_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_gen_sy.ISNumTextChanging
        If m_eventoff Then Return
        e.ConsentiModifica = True
        If e.ValoreNuovo < 0 Then e.ConsentiModifica = False
    End Sub


    Private Sub c_gen_sz_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gen_sz.ISNumTextChanged
        If m_eventoff Then Return
        m_gen_sz = c_gen_sz.NumValore
    End Sub

    Private Sub c_gen_sz_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_gen_sz.ISNumTextChanging
        If m_eventoff Then Return
        e.ConsentiModifica = True
        If e.ValoreNuovo < 0 Then e.ConsentiModifica = False
    End Sub


    Private Sub c_gen_rx_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gen_rx.ISNumTextChanged
        If m_eventoff Then Return
        m_gen_rx = c_gen_rx.NumValore
    End Sub

    Private Sub c_gen_rx_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_gen_rx.ISNumTextChanging
        If m_eventoff Then Return
        e.ConsentiModifica = True
        If e.ValoreNuovo < 0 Then e.ConsentiModifica = False
    End Sub


    Private Sub c_gen_ry_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gen_ry.ISNumTextChanged
        If m_eventoff Then Return
        m_gen_ry = c_gen_ry.NumValore
    End Sub

    Private Sub c_gen_ry_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_gen_ry.ISNumTextChanging
        If m_eventoff Then Return
        e.ConsentiModifica = True
        If e.ValoreNuovo < 0 Then e.ConsentiModifica = False
    End Sub


    Private Sub c_gen_rz_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_gen_rz.ISNumTextChanged
        If m_eventoff Then Return
        m_gen_rz = c_gen_rz.NumValore
    End Sub

    Private Sub c_gen_rz_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_gen_rz.ISNumTextChanging
        If m_eventoff Then Return
        e.ConsentiModifica = True
        If e.ValoreNuovo < 0 Then e.ConsentiModifica = False
    End Sub


    Private Sub c_bt_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        If m_eventoff Then Return
        ' On failure (empty name, a declined prompt or a failed write) the form stays open and the
        ' list is rebuilt from the records as they now are.
        If Not AggiornaVincoli() Then
            m_eventoff = True
            CtrAggiornaLista()
            m_eventoff = False
            Return
        End If
        Me.DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub c_bt_ann_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_bt_ann.Click
        If m_eventoff Then Return
        ' Cancel closes without writing, because edits change only the fields and reach the
        ' records only through AggiornaVincoli.
        Me.DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
