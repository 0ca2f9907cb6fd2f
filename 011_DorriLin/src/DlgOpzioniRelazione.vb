' A modal dialog edits global parameter set 1 of g_dp: one flag, four integers, two decimals and
' three font names. The constructor saves a snapshot of the set in m_p1, and ParLeggi then fills
' the controls from the live set. OK runs ParScrivi to write the controls back and save them.
' Cancel, or any close without an OK result, copies the snapshot back over the set. Reset restores
' the set's defaults and reloads the controls.
Imports MideVan03
Imports MideVan

Public Class DlgOpzioniRelazione
    ''' <summary>
    ''' Starts True so that the constructor's first ParLeggi is covered; the reset button sets it
    ''' again around its reload.
    ''' </summary>
    Private m_DisattivaEvento As Boolean = True
    Private m_p1 As PrmParametri

    Public Sub New()
        InitializeComponent()
        ' The snapshot is taken before any edit, because reset changes ParGlo(1) in place and
        ' cancel must be able to undo it.
        m_p1 = g_dp.ParGlo(1).Clone
        ParLeggi()
        m_DisattivaEvento = False
    End Sub
    Private Sub ParLeggi()

        c_b0.Checked = g_dp.ParGlo(1).ParBoolean(0)
        c_i0.Value = g_dp.ParGlo(1).ParInteger(0)
        c_d0.Value = g_dp.ParGlo(1).ParDouble(0)
        c_d1.Value = g_dp.ParGlo(1).ParDouble(1)
        c_i1.Value = g_dp.ParGlo(1).ParInteger(1)

        c_s0.BeginUpdate()
        c_s0.Items.Clear()
        Dim InstalledFontCollection1 As New System.Drawing.Text.InstalledFontCollection
        Dim array1() As System.Drawing.FontFamily = InstalledFontCollection1.Families
        Dim intFont As Integer
        For Each FontFamily1 As FontFamily In array1
            Dim fontFace1 As FontFamily = FontFamily1
            c_s0.Items.Add(fontFace1.Name)
        Next
        ' If the stored name is not an installed font, IndexOf gives -1 and the list stays
        ' unselected; ParScrivi then leaves that string unchanged.
        intFont = c_s0.Items.IndexOf(g_dp.ParGlo(1).ParString(0))
        If intFont >= 0 Then c_s0.SelectedIndex = intFont
        c_s0.EndUpdate()

        c_i2.Value = g_dp.ParGlo(1).ParInteger(2)
        c_s1.BeginUpdate()
        c_s1.Items.Clear()
        For Each FontFamily1 As FontFamily In array1
            Dim fontFace1 As FontFamily = FontFamily1
            c_s1.Items.Add(fontFace1.Name)
        Next
        intFont = c_s1.Items.IndexOf(g_dp.ParGlo(1).ParString(1))
        If intFont >= 0 Then c_s1.SelectedIndex = intFont
        c_s1.EndUpdate()

        c_i3.Value = g_dp.ParGlo(1).ParInteger(3)
        c_s2.BeginUpdate()
        c_s2.Items.Clear()
        For Each FontFamily1 As FontFamily In array1
            Dim fontFace1 As FontFamily = FontFamily1
            c_s2.Items.Add(fontFace1.Name)
        Next
        intFont = c_s2.Items.IndexOf(g_dp.ParGlo(1).ParString(2))
        If intFont >= 0 Then c_s2.SelectedIndex = intFont
        c_s2.EndUpdate()
        ' Disposed only after all three lists are filled, because each one reuses array1.
        InstalledFontCollection1.Dispose()

    End Sub
    Private Sub ParScrivi()

        g_dp.ParGlo(1).ParBoolean(0) = c_b0.Checked

        g_dp.ParGlo(1).ParInteger(0) = CInt(c_i0.Value)
        g_dp.ParGlo(1).ParDouble(0) = CDbl(c_d0.Value)
        g_dp.ParGlo(1).ParDouble(1) = CDbl(c_d1.Value)
        g_dp.ParGlo(1).ParInteger(1) = CInt(c_i1.Value)
        If Not c_s0.SelectedItem Is Nothing Then g_dp.ParGlo(1).ParString(0) = c_s0.SelectedItem.ToString

        g_dp.ParGlo(1).ParInteger(2) = CInt(c_i2.Value)
        If Not c_s1.SelectedItem Is Nothing Then g_dp.ParGlo(1).ParString(1) = c_s1.SelectedItem.ToString

        g_dp.ParGlo(1).ParInteger(3) = CInt(c_i3.Value)
        If Not c_s2.SelectedItem Is Nothing Then g_dp.ParGlo(1).ParString(2) = c_s2.SelectedItem.ToString

        ' A failed save only shows the message; OK still closes the dialog and the edited values
        ' stay in memory.
        Try
            g_dp.SalvaParametriGlobali(1, Nothing)
        Catch ex As Exception
            MessageBox.Show(ex.Message, QuasaRix.Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub c_bt_re_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_re.Click
        m_DisattivaEvento = True
        g_dp.ParGlo(1).Reimposta()
        ParLeggi()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        ParScrivi()
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub c_bt_canc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_canc.Click
        g_dp.ParGlo(1).Copia(m_p1)
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DlgOpzioniRelazione_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Also covers closing the window directly. After Cancel, the snapshot is copied back a
        ' second time.
        If DialogResult <> Windows.Forms.DialogResult.OK Then g_dp.ParGlo(1).Copia(m_p1)
    End Sub

End Class
