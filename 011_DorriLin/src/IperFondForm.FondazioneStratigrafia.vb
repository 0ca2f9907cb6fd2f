' Handles the foundation and stratigraphy inputs of IperFondForm and writes each edit straight
' into m_db.Modello.Dati. Numeric fields work in pairs of events. The Changing event pushes the
' new value into the model and lets an exception from the setter veto the edit. The Changed event
' then calls DisAggiorna(False). Grid and button actions on the c_stra and c_fald tables change
' the model first, then refresh with CtrlAggiorna and DisAggiorna while m_evoff is True. Handlers
' that see m_evoff set return early, so control events raised during that refresh don't write back
' into the model.
Imports System.Math
Imports MideVan
Imports MideVan.ProGeo
Imports MideVan.G2d
Imports MideVan.MideVanCOMMON

Partial Public Class IperFondForm
    Inherits System.Windows.Forms.Form

#Region "Variabili membro"
#End Region


#Region "Fondazione: peso di volume"

    ''' <summary>
    ''' Runs while the user edits, before the control commits the text, and uses the model setter as
    ''' the only validator. The exception message is shown in c_status_info. When m_evoff is set it
    ''' returns without touching e, so the edit goes ahead in the control but never reaches the
    ''' model.
    ''' </summary>
    Private Sub c_fon_gvol_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fon_gvol.ISNumTextChanging
        If (m_evoff) Then Return

        Try
            m_db.Modello.Dati.FonPesoDiVolumeFondazione = e.ValoreNuovo
            ' This is reached only when the model setter accepted the value. If the setter throws,
            ' the model has refused it, and the control is told to refuse the edit (its arguments
            ' start with ConsentiModifica True). The other numeric Changing handlers do the same.
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Fires after the control has committed the value and only refreshes the view. It does not
    ''' look at m_evoff.
    ''' </summary>
    Private Sub c_fon_gvol_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fon_gvol.ISNumTextChanged
        DisAggiorna(False)
    End Sub

#End Region

#Region "Fondazione: forma"

    ''' <summary>
    ''' CheckedChanged is raised both for the button being cleared and for the one being set. The
    ''' Checked test makes only the newly selected button write FonForma and refresh, so one click
    ''' gives one refresh.
    ''' </summary>
    Private Sub c_fon_fo0_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_fon_fo0.CheckedChanged
        If (m_evoff) Then Return

        If (c_fon_fo0.Checked) Then
            m_db.Modello.Dati.FonForma = G2d.Forma.Rettangolare
            DisAggiorna(False)
        End If
    End Sub

    ''' <summary>
    ''' Mirror of c_fon_fo0 for the circular shape. With both buttons in one group, exactly one of
    ''' the two handlers does the work per change.
    ''' </summary>
    Private Sub c_fon_fo1_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles c_fon_fo1.CheckedChanged
        If (m_evoff) Then Return

        If (c_fon_fo1.Checked) Then
            m_db.Modello.Dati.FonForma = G2d.Forma.Circolare
            DisAggiorna(False)
        End If
    End Sub

#End Region

#Region "Fondazione: dimensione lato X"

    ''' <summary>
    ''' Same Changing/Changed pairing as the volume weight. Whether a side length is acceptable is
    ''' decided entirely by the FonRetLatoX setter, not by the form.
    ''' </summary>
    Private Sub c_fon_ret_lx_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fon_ret_lx.ISNumTextChanging
        If (m_evoff) Then Return

        Try
            m_db.Modello.Dati.FonRetLatoX = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub

    Private Sub c_fon_ret_lx_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fon_ret_lx.ISNumTextChanged
        DisAggiorna(False)
    End Sub

#End Region

#Region "Fondazione: dimensione lato Y"

    Private Sub c_fon_ret_ly_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fon_ret_ly.ISNumTextChanging
        If (m_evoff) Then Return

        Try
            m_db.Modello.Dati.FonRetLatoY = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub

    Private Sub c_fon_ret_ly_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fon_ret_ly.ISNumTextChanged
        DisAggiorna(False)
    End Sub

#End Region

#Region "Fondazione: rotazione"

    ''' <summary>
    ''' The rotation angle and the rotation axis below are separate model properties, each set
    ''' independently from its own control.
    ''' </summary>
    Private Sub c_fon_ret_inc_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fon_ret_inc.ISNumTextChanging
        If (m_evoff) Then Return

        Try
            m_db.Modello.Dati.FonRetAngoloRotazione = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub

    Private Sub c_fon_ret_inc_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fon_ret_inc.ISNumTextChanged
        DisAggiorna(False)
    End Sub

    ''' <summary>
    ''' Unlike the numeric fields, a setter exception here is swallowed with no status message. The
    ''' model keeps its previous axis while the combo shows the new selection until the refresh.
    ''' </summary>
    Private Sub c_fon_ret_ass_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fon_ret_ass.SelectedIndexChanged
        If (m_evoff) Then Return
        Try
            ' The combo item order is none, X, Y (as filled in CtrlImposta and read back in
            ' CtrlAggiorna). Any other index, such as -1 with nothing selected, leaves the axis
            ' unchanged. The refresh still runs.
            Select Case c_fon_ret_ass.SelectedIndex
                Case 0 : m_db.Modello.Dati.FonRetAsseRotazione = G2d.AsseCartesiano.Nessuno
                Case 1 : m_db.Modello.Dati.FonRetAsseRotazione = G2d.AsseCartesiano.AsseX
                Case 2 : m_db.Modello.Dati.FonRetAsseRotazione = G2d.AsseCartesiano.AsseY
            End Select
        Catch ex As Exception
        End Try
        ' m_evoff is raised around the refresh so that, if DisAggiorna changes the combo
        ' selection, this handler returns at its first test instead of writing the axis again.
        m_evoff = True : DisAggiorna(False) : m_evoff = False
    End Sub

#End Region

#Region "Fondazione: diametro pila"

    Private Sub c_fon_cir_d_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fon_cir_d.ISNumTextChanging
        If (m_evoff) Then Return

        Try
            m_db.Modello.Dati.FonCerDiametro = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub

    Private Sub c_fon_cir_d_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fon_cir_d.ISNumTextChanged
        DisAggiorna(False)
    End Sub

#End Region

#Region "Sottofondazione: altezza"

    Private Sub c_fon_sot_alt_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fon_sot_alt.ISNumTextChanging
        If (m_evoff) Then Return

        Try
            m_db.Modello.Dati.FonSottofondoAltezza = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub

    Private Sub c_fon_sot_alt_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fon_sot_alt.ISNumTextChanged
        DisAggiorna(False)
    End Sub

#End Region

#Region "Sottofondazione: fuoriuscita"

    Private Sub c_fon_sot_fuo_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fon_sot_fuo.ISNumTextChanging
        If (m_evoff) Then Return

        Try
            m_db.Modello.Dati.FonSottofondoFuoriuscita = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub

    Private Sub c_fon_sot_fuo_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fon_sot_fuo.ISNumTextChanged
        DisAggiorna(False)
    End Sub

#End Region

#Region "Sottofondazione: peso di volume"

    Private Sub c_fon_sot_gvol_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fon_sot_gvol.ISNumTextChanging
        If (m_evoff) Then Return

        Try
            m_db.Modello.Dati.FonPesoDiVolumeSottofondo = e.ValoreNuovo
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub

    Private Sub c_fon_sot_gvol_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fon_sot_gvol.ISNumTextChanged
        DisAggiorna(False)
    End Sub

#End Region

#Region "Scostamento del punto di applicazione dei carichi"

    ''' <summary>
    ''' The three offset components share one model property, so each component handler edits a
    ''' single coordinate of the same vector.
    ''' </summary>
    Private Sub c_fon_pso_dx_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fon_pso_dx.ISNumTextChanging
        If (m_evoff) Then Return

        Try
            ' Reads the whole offset, replaces only u, and assigns the vector back through the
            ' setter. This keeps v and w at their stored values and gives the setter the complete
            ' vector to accept or reject.
            Dim sost As G3dVettore
            sost = m_db.Modello.Dati.FonScostamentoPuntoSollecitazioni
            sost.u = e.ValoreNuovo
            m_db.Modello.Dati.FonScostamentoPuntoSollecitazioni = sost
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub

    Private Sub c_fon_pso_dx_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fon_pso_dx.ISNumTextChanged
        DisAggiorna(False)
    End Sub

    ''' <summary>
    ''' Same read-modify-write as the X offset, replacing only v.
    ''' </summary>
    Private Sub c_fon_pso_dy_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fon_pso_dy.ISNumTextChanging
        If (m_evoff) Then Return

        Try
            Dim sost As G3dVettore
            sost = m_db.Modello.Dati.FonScostamentoPuntoSollecitazioni
            sost.v = e.ValoreNuovo
            m_db.Modello.Dati.FonScostamentoPuntoSollecitazioni = sost
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub

    Private Sub c_fon_pso_dy_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fon_pso_dy.ISNumTextChanged
        DisAggiorna(False)
    End Sub

    ''' <summary>
    ''' Same read-modify-write as the X offset, replacing only w.
    ''' </summary>
    Private Sub c_fon_pso_dz_ISNumTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_fon_pso_dz.ISNumTextChanging
        If (m_evoff) Then Return

        Try
            Dim sost As G3dVettore
            sost = m_db.Modello.Dati.FonScostamentoPuntoSollecitazioni
            sost.w = e.ValoreNuovo
            m_db.Modello.Dati.FonScostamentoPuntoSollecitazioni = sost
            e.ConsentiModifica = True
        Catch ex As Exception
            e.ConsentiModifica = False : c_status_info.Text = ex.Message
        End Try
    End Sub

    Private Sub c_fon_pso_dz_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_fon_pso_dz.ISNumTextChanged
        DisAggiorna(False)
    End Sub


#End Region


#Region "Stratigrafia: bottone aggiungi"

    ''' <summary>
    ''' The refresh after End Try runs whether or not StrAggiungi succeeded, so the controls always
    ''' match whatever the model now holds.
    ''' </summary>
    Private Sub c_str_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_str_agg.Click
        Try
            m_db.Modello.Dati.StrAggiungi()
        Catch ex As Exception
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' CtrlAggiorna rewrites control values from code. With m_evoff True, the Changing handlers
        ' those writes trigger return at once instead of feeding the values back into the model.
        m_evoff = True : CtrlAggiorna() : DisAggiorna(False) : m_evoff = False
    End Sub

#End Region

#Region "Stratigrafia: bottone elimina"

    Private Sub c_str_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_str_eli.Click
        ' With fewer than two layers the button does nothing, so this handler never removes the
        ' last remaining layer.
        If (m_db.Modello.Dati.StrNumero < 2) Then Return

        Dim i As Integer
        i = c_stra.GriSelRig
        ' Without a valid grid selection the last layer is removed. For example, with GriSelRig -1
        ' and StrNumero 3, i becomes 2.
        If (i < 0 OrElse i >= m_db.Modello.Dati.StrNumero) Then i = m_db.Modello.Dati.StrNumero - 1

        If (i >= 0) Then
            Try
                m_db.Modello.Dati.StrElimina(i)
            Catch ex As Exception
                MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            m_evoff = True : CtrlAggiorna() : DisAggiorna(False) : m_evoff = False
        End If
    End Sub

#End Region

#Region "Stratigrafia: bottone svuota"

    ''' <summary>
    ''' Same add-style flow: an error is reported in a message box and the refresh still follows.
    ''' </summary>
    Private Sub c_str_svu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_str_svu.Click
        Try
            m_db.Modello.Dati.StrSvuota()
        Catch ex As Exception
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        m_evoff = True : CtrlAggiorna() : DisAggiorna(False) : m_evoff = False
    End Sub

#End Region

#Region "Stratigrafia: bottone importa"

    ''' <summary>
    ''' CtlStratigrafiaScegliLocale supplies a layer set to copy into the model.
    ''' </summary>
    Private Sub c_str_imp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_str_imp.Click
        Try
            Dim ctl As CtlStratigrafia
            ctl = g_dp.CtlStratigrafiaScegliLocale()
            ' Returning from inside Try also skips the refresh after End Try; with nothing chosen
            ' the model is untouched, so none is needed.
            If (ctl Is Nothing) Then Return
            m_db.Modello.Dati.StrCopiaDatiCtl(ctl)
        Catch ex As Exception
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        m_evoff = True : CtrlAggiorna() : DisAggiorna(False) : m_evoff = False
    End Sub

#End Region

#Region "Stratigrafia: bottone esporta"

    ''' <summary>
    ''' Export copies the model's layers out through StrCopiaDatiCtl and hands them to g_dp. The
    ''' model is not changed, so no refresh follows.
    ''' </summary>
    Private Sub c_str_esp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_str_esp.Click
        Try
            Dim ctl As CtlStratigrafia
            ctl = m_db.Modello.Dati.StrCopiaDatiCtl()
            If (ctl Is Nothing) Then Return
            g_dp.CtlStratigrafiaAggiungiLocale(ctl)
        Catch ex As Exception
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Stratigrafia"

    ''' <summary>
    ''' Writes one edited grid cell into the model row e.IRig. Setter exceptions are ignored and
    ''' ConsentiModifica is left as it was, so rejection shows only through the model keeping its
    ''' old value.
    ''' </summary>
    Private Sub c_stra_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_stra.ISGriTextChanging
        If (m_evoff) Then Return

        Dim val As Double

        ' Column map: 0 name, 1 type (edited through the dialog in the click handlers, never as
        ' text), 2 to 10 numeric properties. Any other column writes nothing.
        Select Case e.ICol
            Case 0 'nome
                Try
                    m_db.Modello.Dati.StrNome(e.IRig) = e.ValoreStringaNuovo
                Catch ex As Exception
                End Try

            Case 2 'z0
                Try
                    ' ValoreNumeroNuovo is read inside Try, so an exception from it is swallowed
                    ' together with any from the setter.
                    val = e.ValoreNumeroNuovo
                    m_db.Modello.Dati.StrZ0(e.IRig) = val
                Catch ex As Exception
                End Try

            Case 3 'z1
                Try
                    val = e.ValoreNumeroNuovo
                    m_db.Modello.Dati.StrZ1(e.IRig) = val
                Catch ex As Exception
                End Try

            Case 4 'gd
                Try
                    val = e.ValoreNumeroNuovo
                    m_db.Modello.Dati.StrGd(e.IRig) = val
                Catch ex As Exception
                End Try

            Case 5 'gt
                Try
                    val = e.ValoreNumeroNuovo
                    m_db.Modello.Dati.StrGt(e.IRig) = val
                Catch ex As Exception
                End Try

            Case 6 'fic
                ' Columns 6 to 10 are locked in demo mode: the user is told why and the grid edit
                ' is refused before anything is written.
                If (g_dp.DemoAttiva) Then
                    MessageBox.Show("Operazione non consentita in modalità DEMO", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    e.ConsentiModifica = False
                    Return
                End If
                Try
                    val = e.ValoreNumeroNuovo
                    m_db.Modello.Dati.StrCoe(e.IRig) = val
                Catch ex As Exception
                End Try

            Case 7 'fir
                If (g_dp.DemoAttiva) Then
                    MessageBox.Show("Operazione non consentita in modalità DEMO", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    e.ConsentiModifica = False
                    Return
                End If
                Try
                    val = e.ValoreNumeroNuovo
                    m_db.Modello.Dati.StrFi(e.IRig) = val
                Catch ex As Exception
                End Try

            Case 8 'g1
                If (g_dp.DemoAttiva) Then
                    MessageBox.Show("Operazione non consentita in modalità DEMO", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    e.ConsentiModifica = False
                    Return
                End If
                Try
                    val = e.ValoreNumeroNuovo
                    m_db.Modello.Dati.StrModG1(e.IRig) = val
                Catch ex As Exception
                End Try

            Case 9 'su
                If (g_dp.DemoAttiva) Then
                    MessageBox.Show("Operazione non consentita in modalità DEMO", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    e.ConsentiModifica = False
                    Return
                End If
                Try
                    val = e.ValoreNumeroNuovo
                    m_db.Modello.Dati.StrSu(e.IRig) = val
                Catch ex As Exception
                End Try

            Case 10 'rqd
                If (g_dp.DemoAttiva) Then
                    MessageBox.Show("Operazione non consentita in modalità DEMO", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    e.ConsentiModifica = False
                    Return
                End If
                Try
                    val = e.ValoreNumeroNuovo
                    m_db.Modello.Dati.StrRQD(e.IRig) = val
                Catch ex As Exception
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Refreshes after a committed cell edit. m_evoff is raised so the grid rewrite by CtrlAggiorna
    ''' doesn't re-enter the Changing handler.
    ''' </summary>
    Private Sub c_stra_ISGriTextChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) Handles c_stra.ISGriTextChanged
        If (m_evoff) Then Return
        m_evoff = True : CtrlAggiorna() : DisAggiorna(False) : m_evoff = False
    End Sub

    ''' <summary>
    ''' Clicking the type column opens DlgTipoTerreno preset with the row's type and both class
    ''' values. All three values are written back only on OK, so Cancel leaves the row unchanged.
    ''' </summary>
    Private Sub c_stra_ISGriMouseClick(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriMouseClickEventArgs) Handles c_stra.ISGriMouseClick
        Select Case e.ICol
            Case 1 'tipo del terreno
                Try
                    ' Using disposes the modal dialog once the values are copied back, including
                    ' when a property access throws.
                    Using dlg As New DlgTipoTerreno
                    dlg.TerTipo = m_db.Modello.Dati.StrTipo(e.IRig)
                    dlg.TerClasseTerreno = m_db.Modello.Dati.StrClasseTerreno(e.IRig)
                    dlg.TerClasseRoccia = m_db.Modello.Dati.StrClasseRoccia(e.IRig)
                    If (dlg.ShowDialog(Me) = DialogResult.OK) Then
                        m_db.Modello.Dati.StrTipo(e.IRig) = dlg.TerTipo
                        m_db.Modello.Dati.StrClasseTerreno(e.IRig) = dlg.TerClasseTerreno
                        m_db.Modello.Dati.StrClasseRoccia(e.IRig) = dlg.TerClasseRoccia
                    End If
                    End Using
                Catch ex As Exception
                    MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
        End Select
        ' The refresh runs for a click on any column, not only the type column.
        m_evoff = True : CtrlAggiorna() : DisAggiorna(False) : m_evoff = False
    End Sub

    ''' <summary>
    ''' Same behaviour as the single-click handler, for double clicks on the type column.
    ''' </summary>
    Private Sub c_stra_ISGriMouseDoubleClick(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriMouseDoubleClickEventArgs) Handles c_stra.ISGriMouseDoubleClick
        Select Case e.ICol
            Case 1 'tipo del terreno
                Try
                    Using dlg As New DlgTipoTerreno
                    dlg.TerTipo = m_db.Modello.Dati.StrTipo(e.IRig)
                    dlg.TerClasseTerreno = m_db.Modello.Dati.StrClasseTerreno(e.IRig)
                    dlg.TerClasseRoccia = m_db.Modello.Dati.StrClasseRoccia(e.IRig)
                    If (dlg.ShowDialog(Me) = DialogResult.OK) Then
                        m_db.Modello.Dati.StrTipo(e.IRig) = dlg.TerTipo
                        m_db.Modello.Dati.StrClasseTerreno(e.IRig) = dlg.TerClasseTerreno
                        m_db.Modello.Dati.StrClasseRoccia(e.IRig) = dlg.TerClasseRoccia
                    End If
                    End Using
                Catch ex As Exception
                    MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
        End Select

        m_evoff = True : CtrlAggiorna() : DisAggiorna(False) : m_evoff = False
    End Sub

    ''' <summary>
    ''' Custom painting for the type column. Its text is derived from the row's type instead of
    ''' being stored in the cell.
    ''' </summary>
    Private Sub c_stra_ISGriUserPaint(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriUserPaintEventArgs) Handles c_stra.ISGriUserPaint
        ' During a refresh the cell is left unpainted by this handler.
        If (m_evoff) Then Return
        Dim txt As String = String.Empty
        Select Case e.ICol
            Case 1 'tipo del terreno
                ' Terreno shows the category description of its soil class, and Roccia shows the
                ' strength-class description of its rock class. Any other type, or any other
                ' column, draws an empty string; DisegnaStato runs in every case.
                Select Case (m_db.Modello.Dati.StrTipo(e.IRig))
                    Case Geo.TipoTerreno.Terreno
                        txt = GeoClasseTerreno.DescrizioneCategoria(m_db.Modello.Dati.StrClasseTerreno(e.IRig).Categoria)
                    Case Geo.TipoTerreno.Roccia
                        txt = GeoClasseRoccia.DescrizioneClasseResistenza(m_db.Modello.Dati.StrClasseRoccia(e.IRig).ClasseResistenza, False)
                End Select
        End Select
        e.DisegnaTesto(txt, Brushes.Black)
        e.DisegnaStato()
    End Sub

    ''' <summary>
    ''' Runs after a region paste has been applied and only refreshes the view.
    ''' </summary>
    Private Sub c_stra_ISGriRegionPasted(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriSelectionEventArgs) Handles c_stra.ISGriRegionPasted
        DisAggiorna(False)
    End Sub

    ''' <summary>
    ''' Replaces the whole layer table with the pasted matrix, whose columns follow the grid layout.
    ''' Column 1 (type) is not read, so each row keeps the type already stored at that index.
    ''' </summary>
    Private Sub c_stra_ISGriPaste(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriClipboardEventArgs) Handles c_stra.ISGriPaste
        If m_evoff Then Return

        If (g_dp.DemoAttiva) Then
            MessageBox.Show("Operazione non consentita in modalità DEMO", g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If

        ' Per-entry checking is switched off for the bulk write, which sets each row one property
        ' at a time, and is switched back on after the loop.
        m_db.Modello.Dati.ControllaOgniDatoInserito = False

        ' The layer count is set to the pasted row count before the loop so that rows 0 to
        ' NumRig-1 can be addressed. For example, pasting 3 rows into a 5-layer model leaves
        ' layers 0, 1 and 2.
        m_db.Modello.Dati.StrNumero = e.NumRig

        With m_db.Modello.Dati
            For i As Integer = 0 To e.NumRig - 1
                .StrNome(i) = e.Matrice(i, 0)
                ' Double.Parse uses the current culture, so decimal separators in the pasted text
                ' must match it.
                .StrZ0(i) = Double.Parse(e.Matrice(i, 2))
                .StrZ1(i) = Double.Parse(e.Matrice(i, 3))
                .StrGd(i) = Double.Parse(e.Matrice(i, 4))
                .StrGt(i) = Double.Parse(e.Matrice(i, 5))
                .StrCoe(i) = Double.Parse(e.Matrice(i, 6))
                .StrFi(i) = Double.Parse(e.Matrice(i, 7))
                .StrModG1(i) = Double.Parse(e.Matrice(i, 8))
                .StrSu(i) = Double.Parse(e.Matrice(i, 9))
                .StrRQD(i) = Double.Parse(e.Matrice(i, 10))
            Next
        End With

        m_db.Modello.Dati.ControllaOgniDatoInserito = True
        ' This is the only refresh in the file that calls DisAggiorna with True.
        m_evoff = True : CtrlAggiorna() : DisAggiorna(True) : m_evoff = False
    End Sub

#End Region

#Region "Falda: bottone aggiungi"

    ''' <summary>
    ''' Same flow as adding a layer: report a failure, then refresh anyway.
    ''' </summary>
    Private Sub c_fal_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_fal_agg.Click
        Try
            m_db.Modello.Dati.FalAggiungi()
        Catch ex As Exception
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        m_evoff = True : CtrlAggiorna() : DisAggiorna(False) : m_evoff = False
    End Sub

#End Region

#Region "Falda: bottone elimina"

    ''' <summary>
    ''' Unlike the layer delete, there is no minimum count, so the last entry can be removed.
    ''' </summary>
    Private Sub c_fal_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_fal_eli.Click
        Dim i As Integer
        i = c_fald.GriSelRig
        ' Without a valid selection the last entry is targeted. For example, with FalNumero 2 and
        ' no selection, i becomes 1.
        If (i < 0 OrElse i >= m_db.Modello.Dati.FalNumero) Then i = m_db.Modello.Dati.FalNumero - 1

        ' With an empty table i is -1, and nothing is deleted or refreshed.
        If (i >= 0) Then
            Try
                m_db.Modello.Dati.FalElimina(i)
            Catch ex As Exception
                MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
            m_evoff = True : CtrlAggiorna() : DisAggiorna(False) : m_evoff = False
        End If
    End Sub

#End Region

#Region "Falda: bottone svuota"

    ''' <summary>
    ''' Empties the table through FalSvuota; a failure is reported and the refresh still runs.
    ''' </summary>
    Private Sub c_fal_svu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_fal_svu.Click
        Try
            m_db.Modello.Dati.FalSvuota()
        Catch ex As Exception
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        m_evoff = True : CtrlAggiorna() : DisAggiorna(False) : m_evoff = False
    End Sub

#End Region

End Class
