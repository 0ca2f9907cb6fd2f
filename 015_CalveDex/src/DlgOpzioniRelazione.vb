''' <summary>
''' Edits the relation settings held in the shared parameter set g_dp.ParGlo(1) through a dialog
''' whose controls are filled from that set and written back to it. The constructor clones the set
''' into a snapshot and then ParLeggi loads the controls. Choosing a relation type or pressing
''' reset/copy changes the live set at once and reloads the controls, while a flag keeps the
''' CheckedChanged handlers quiet whenever the code itself checks a radio button. OK writes every
''' control back and persists set 1 through ParScrivi. Cancel, or any other close, copies the
''' snapshot back so the live set returns to its state at opening.
''' </summary>
Public Class DlgOpzioniRelazione
    ''' <summary>
    ''' Starts True so that CheckedChanged events raised while the constructor's ParLeggi checks a
    ''' radio button are ignored; every later caller of ParLeggi sets it True first and False
    ''' afterwards.
    ''' </summary>
    Private m_DisattivaEvento As Boolean = True
    ''' <summary>
    ''' Snapshot of set 1 taken before any edit; Copia restores from it on cancel or close, so
    ''' nothing here changes it after the constructor.
    ''' </summary>
    Private m_p1 As MideVan.PrmParametri

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_p1 = g_dp.ParGlo(1).Clone
        ParLeggi()
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Rebuilds every control from the current live state of set 1; it is called again after each
    ''' change to the type or to the values, so the view follows the set.
    ''' </summary>
    Private Sub ParLeggi()
        ' lettura del tipo di relazione
        Select Case g_dp.ParGlo(1).ParInteger(0)
            Case 1
                c_i0_1.Checked = True
            Case 2
                c_i0_2.Checked = True
            Case Else
                c_i0_0.Checked = True
        End Select

        ' Lettura dei parametri della relazione.
        c_i4.Value = rel_par_i4_()
        c_d0.Value = rel_par_d0_()
        c_d1.Value = rel_par_d1_()
        c_i1.Value = rel_par_i1_()
        c_i2.Value = rel_par_i2_()
        c_i3.Value = rel_par_i3_()
        ' Lettura elenco dei tipi di carattere
        Dim index As Integer
        ' The font list is cleared and refilled from the installed families on every reload, with
        ' drawing suspended until EndUpdate.
        c_s0.BeginUpdate()
        c_s0.Items.Clear()
        Dim fonts() As System.Drawing.FontFamily
        Dim fc As System.Drawing.Text.InstalledFontCollection
        Dim ff As System.Drawing.FontFamily
        fc = New System.Drawing.Text.InstalledFontCollection()
        fonts = fc.Families
        For Each ff In fonts
            c_s0.Items.Add(ff.Name)
        Next
        ' If the stored name is not installed, IndexOf gives -1 and the cleared list keeps no
        ' selection; ParScrivi then leaves ParString(0) as it was instead of writing an empty
        ' name.
        index = c_s0.Items.IndexOf(rel_par_s0_())
        If index >= 0 Then
            c_s0.SelectedIndex = index
        End If
        c_s0.EndUpdate()
        ' lettura flag relazione
        c_b3.Checked = rel_par_b3_()
        c_b4.Checked = rel_par_b4_()
        c_b5.Checked = rel_par_b5_()
        c_b6.Checked = rel_par_b6_()
        c_b7.Checked = rel_par_b7_()
        c_b15.Checked = rel_par_b15_()
        c_b8.Checked = rel_par_b8_()
        c_b9.Checked = rel_par_b9_()
        c_b10.Checked = rel_par_b10_()
        c_b11.Checked = rel_par_b11_()
        c_b12.Checked = rel_par_b12_()
        c_b2.Checked = rel_par_b2_()
        c_b0.Checked = rel_par_b0_()
        c_b13.Checked = rel_par_b13_()
        c_b1.Checked = rel_par_b1_()
        c_b14.Checked = rel_par_b14_()
        c_b16.Checked = rel_par_b16_()

        ' The reset and copy buttons and all eight group boxes are enabled only when the type is
        ' 0, so for types 1 and 2 the values are shown but cannot be edited.
        c_i0_0_reset.Enabled = (g_dp.ParGlo(1).ParInteger(0) = 0)
        c_i0_1_copia.Enabled = (g_dp.ParGlo(1).ParInteger(0) = 0)
        c_i0_2_copia.Enabled = (g_dp.ParGlo(1).ParInteger(0) = 0)
        GroupBox1.Enabled = (g_dp.ParGlo(1).ParInteger(0) = 0)
        GroupBox2.Enabled = (g_dp.ParGlo(1).ParInteger(0) = 0)
        GroupBox3.Enabled = (g_dp.ParGlo(1).ParInteger(0) = 0)
        GroupBox4.Enabled = (g_dp.ParGlo(1).ParInteger(0) = 0)
        GroupBox5.Enabled = (g_dp.ParGlo(1).ParInteger(0) = 0)
        GroupBox6.Enabled = (g_dp.ParGlo(1).ParInteger(0) = 0)
        GroupBox7.Enabled = (g_dp.ParGlo(1).ParInteger(0) = 0)
        GroupBox8.Enabled = (g_dp.ParGlo(1).ParInteger(0) = 0)
    End Sub
    ''' <summary>
    ''' Writes the type first, then the values, then persists set 1; the in-memory set is changed
    ''' even if the save fails.
    ''' </summary>
    Private Sub ParScrivi()
        If c_i0_1.Checked Then
            g_dp.ParGlo(1).ParInteger(0) = 1
        ElseIf c_i0_2.Checked Then
            g_dp.ParGlo(1).ParInteger(0) = 2
        Else
            g_dp.ParGlo(1).ParInteger(0) = 0
        End If

        g_dp.ParGlo(1).ParInteger(4) = CInt(c_i4.Value)
        g_dp.ParGlo(1).ParDouble(0) = CDbl(c_d0.Value)
        g_dp.ParGlo(1).ParDouble(1) = CDbl(c_d1.Value)
        g_dp.ParGlo(1).ParInteger(1) = c_i1.Value
        g_dp.ParGlo(1).ParInteger(2) = c_i2.Value
        g_dp.ParGlo(1).ParInteger(3) = c_i3.Value
        ' With no font selected the previous font name is kept.
        If (Not c_s0.SelectedItem Is Nothing) Then
            g_dp.ParGlo(1).ParString(0) = c_s0.SelectedItem.ToString
        End If

        g_dp.ParGlo(1).ParBoolean(3) = c_b3.Checked
        g_dp.ParGlo(1).ParBoolean(4) = c_b4.Checked
        g_dp.ParGlo(1).ParBoolean(5) = c_b5.Checked
        g_dp.ParGlo(1).ParBoolean(6) = c_b6.Checked
        g_dp.ParGlo(1).ParBoolean(7) = c_b7.Checked
        g_dp.ParGlo(1).ParBoolean(15) = c_b15.Checked
        g_dp.ParGlo(1).ParBoolean(8) = c_b8.Checked
        g_dp.ParGlo(1).ParBoolean(9) = c_b9.Checked
        g_dp.ParGlo(1).ParBoolean(10) = c_b10.Checked
        g_dp.ParGlo(1).ParBoolean(11) = c_b11.Checked
        g_dp.ParGlo(1).ParBoolean(12) = c_b12.Checked
        g_dp.ParGlo(1).ParBoolean(2) = c_b2.Checked
        g_dp.ParGlo(1).ParBoolean(0) = c_b0.Checked
        g_dp.ParGlo(1).ParBoolean(13) = c_b13.Checked
        g_dp.ParGlo(1).ParBoolean(1) = c_b1.Checked
        g_dp.ParGlo(1).ParBoolean(14) = c_b14.Checked
        g_dp.ParGlo(1).ParBoolean(16) = c_b16.Checked

        Try
            g_dp.SalvaParametriGlobali(1, Nothing)
        Catch ex As Exception
            MessageBox.Show(ex.Message, QuasaRix.Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Passo come parametro ori 
    ''' 0 se voglio ricaricare le impostazioni predefinite della Personalizzata
    ''' 1 se voglio copiare le impostazioni predefinite della Estesa nella Personalizzata  
    ''' 2 se voglio copiare le impostazioni predefinite della Ridotta nella Personalizzata  
    ''' </summary>
    Private Sub ParCopia(ByVal ori As Integer)
        ' An out-of-range ori returns without touching the set.
        If ori < 0 OrElse ori > 2 Then
            Return
        End If
        ' A reset is represented by -1 while the rel_par_ values are fetched below, so it is never
        ' confused with the stored type 0.
        If ori = 0 Then
            ori = -1
        End If

        ' salvo tipo relazione surrogata del parametro globale 0
        Dim t As Integer
        ' The dialog's current type is kept so it can be put back once the copy is done.
        t = g_dp.ParGlo(1).ParInteger(0)

        g_dp.ParGlo(1).ParInteger(0) = ori

        ' Example: ParCopia(2) with type 0 sets the type to 2, fetches each rel_par_ value while
        ' the set says 2, stores the results in their slots, then sets the type back to 0, so
        ' ParLeggi shows the first option with the copied values. ParString(0) is not written
        ' here.
        g_dp.ParGlo(1).ParInteger(4) = CalveDex.rel_par_i4_()
        g_dp.ParGlo(1).ParDouble(0) = CalveDex.rel_par_d0_()
        g_dp.ParGlo(1).ParDouble(1) = CalveDex.rel_par_d1_()
        g_dp.ParGlo(1).ParInteger(1) = CalveDex.rel_par_i1_()
        g_dp.ParGlo(1).ParInteger(2) = CalveDex.rel_par_i2_()
        g_dp.ParGlo(1).ParInteger(3) = CalveDex.rel_par_i3_()

        g_dp.ParGlo(1).ParBoolean(3) = CalveDex.rel_par_b3_()
        g_dp.ParGlo(1).ParBoolean(4) = CalveDex.rel_par_b4_()
        g_dp.ParGlo(1).ParBoolean(5) = CalveDex.rel_par_b5_()
        g_dp.ParGlo(1).ParBoolean(6) = CalveDex.rel_par_b6_()
        g_dp.ParGlo(1).ParBoolean(7) = CalveDex.rel_par_b7_()
        g_dp.ParGlo(1).ParBoolean(15) = CalveDex.rel_par_b15_()
        g_dp.ParGlo(1).ParBoolean(8) = CalveDex.rel_par_b8_()
        g_dp.ParGlo(1).ParBoolean(9) = CalveDex.rel_par_b9_()
        g_dp.ParGlo(1).ParBoolean(10) = CalveDex.rel_par_b10_()
        g_dp.ParGlo(1).ParBoolean(11) = CalveDex.rel_par_b11_()
        g_dp.ParGlo(1).ParBoolean(12) = CalveDex.rel_par_b12_()
        g_dp.ParGlo(1).ParBoolean(2) = CalveDex.rel_par_b2_()
        g_dp.ParGlo(1).ParBoolean(0) = CalveDex.rel_par_b0_()
        g_dp.ParGlo(1).ParBoolean(13) = CalveDex.rel_par_b13_()
        g_dp.ParGlo(1).ParBoolean(1) = CalveDex.rel_par_b1_()
        g_dp.ParGlo(1).ParBoolean(14) = CalveDex.rel_par_b14_()
        g_dp.ParGlo(1).ParBoolean(16) = CalveDex.rel_par_b16_()
        g_dp.ParGlo(1).ParInteger(0) = t
    End Sub

    ''' <summary>
    ''' Reset and copy change only the live set; the result is saved on OK or undone on cancel.
    ''' </summary>
    Private Sub c_i0_0_reset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_i0_0_reset.Click
        ' ParLeggi checks radio buttons, which would raise CheckedChanged and rewrite the type, so
        ' the guard is raised around the copy and reload.
        m_DisattivaEvento = True
        ParCopia(0)
        ParLeggi()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_i0_1_copia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_i0_1_copia.Click
        m_DisattivaEvento = True
        ParCopia(1)
        ParLeggi()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_i0_2_copia_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_i0_2_copia.Click
        m_DisattivaEvento = True
        ParCopia(2)
        ParLeggi()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_i0_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_i0_0.CheckedChanged
        ' Ignores the events raised while the code itself is setting the radio buttons.
        If m_DisattivaEvento Then Return
        ' The type goes into the live set immediately so that the following ParLeggi enables or
        ' disables the groups for it.
        g_dp.ParGlo(1).ParInteger(0) = 0
        m_DisattivaEvento = True
        ParLeggi()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_i0_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_i0_1.CheckedChanged
        If m_DisattivaEvento Then Return
        g_dp.ParGlo(1).ParInteger(0) = 1
        m_DisattivaEvento = True
        ParLeggi()
        m_DisattivaEvento = False
    End Sub

    Private Sub c_i0_2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_i0_2.CheckedChanged
        If m_DisattivaEvento Then Return
        g_dp.ParGlo(1).ParInteger(0) = 2
        m_DisattivaEvento = True
        ParLeggi()
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' ParScrivi runs before DialogResult is set to OK, so FormClosing skips the rollback and keeps
    ''' what was written.
    ''' </summary>
    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        ParScrivi()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub c_bt_canc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_canc.Click
        ' Undoes every edit made in the live set since opening, including type changes, resets and
        ' copies.
        g_dp.ParGlo(1).Copia(m_p1)
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub DlgOpzioniRelazione_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any close other than OK restores the snapshot taken in the constructor.
        If Me.DialogResult <> Windows.Forms.DialogResult.OK Then
            ' On Cancel this runs after the button's own Copia, so the snapshot is copied back a
            ' second time.
            g_dp.ParGlo(1).Copia(m_p1)
        End If
    End Sub
End Class
