' Handles the events of the c_fald grid, the c_cas case grid, the c_cas_sol grid holding the rows
' of the selected case, and the option controls of that case. Each handler copies the edit into
' m_db.Modello.Dati and then redraws through DisAggiorna. Cell values are stored in the
' TextChanging events, while the TextChanged and RegionPasted events only redraw. Paste handlers
' replace a whole table: they turn off ControllaOgniDatoInserito, set the row count, write every
' row and turn checking back on. Every handler that reads the shared flag m_evoff returns at once
' when it is set, and handlers set it around CtrlAggiorna and DisAggiorna so that control events
' raised while the form refills itself from the model are not written back.
#Region " Option and Imports "

Imports MideVan.IS_String
Imports MideVan
Imports gra = System.Drawing.Drawing2D
Imports System.math

#End Region

Partial Public Class IperFondForm
    Inherits System.Windows.Forms.Form

#Region " Declarations "

#End Region

#Region " Event Handlers "

#Region " Falde "

    ''' <summary>
    ''' Runs before the grid commits a cell edit, and writes the new value straight into model row
    ''' e.IRig. If reading the value or the model setter throws, ConsentiModifica is set to False to
    ''' refuse the edit, so the grid does not show a value the model does not hold.
    ''' </summary>
    Private Sub c_fald_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_fald.ISGriTextChanging
        ' m_evoff is set while the form itself fills the grid from the model, so those changes are
        ' not written back.
        If m_evoff Then Exit Sub
        Dim dbl_perc As Double

        ' Columns 0, 1, 2 and 5 hold numbers and columns 3 and 4 hold list choices. Any other
        ' column index matches no case and writes nothing.
        Select Case e.ICol
            Case 0
                Try
                    dbl_perc = e.ValoreNumeroNuovo
                    m_db.Modello.Dati.FalZ0(e.IRig) = dbl_perc
                Catch
                    ' A value that cannot be read as a number lands here as well as a value the
                    ' model setter rejects.
                    e.ConsentiModifica = False
                End Try
            Case 1
                Try
                    dbl_perc = e.ValoreNumeroNuovo
                    m_db.Modello.Dati.FalZ1(e.IRig) = dbl_perc
                Catch
                    e.ConsentiModifica = False
                End Try
            Case 2
                Try
                    dbl_perc = e.ValoreNumeroNuovo
                    m_db.Modello.Dati.FalGw(e.IRig) = dbl_perc
                Catch
                    e.ConsentiModifica = False
                End Try
            Case 3
                Try
                    ' The list index is mapped to a flag: index 1 sets True, and any other index,
                    ' including 0, sets False.
                    If e.ValoreElencoStringheNuovo = 1 Then
                        m_db.Modello.Dati.FalAttiva(e.IRig) = True
                    Else
                        m_db.Modello.Dati.FalAttiva(e.IRig) = False
                    End If
                Catch
                    e.ConsentiModifica = False
                End Try
            Case 4
                Try
                    If e.ValoreElencoStringheNuovo = 1 Then
                        m_db.Modello.Dati.FalUsaZp(e.IRig) = True
                    Else
                        m_db.Modello.Dati.FalUsaZp(e.IRig) = False
                    End If
                Catch
                    e.ConsentiModifica = False
                End Try
            Case 5
                Try
                    dbl_perc = e.ValoreNumeroNuovo
                    m_db.Modello.Dati.FalZp(e.IRig) = dbl_perc
                Catch
                    e.ConsentiModifica = False
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Once an edit is accepted, only the drawing is refreshed, and m_evoff is neither checked nor
    ''' set here.
    ''' </summary>
    Private Sub c_fald_ISGriTextChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) Handles c_fald.ISGriTextChanged
        DisAggiorna(False)
    End Sub
    Private Sub c_fald_ISGriRegionPasted(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriSelectionEventArgs) Handles c_fald.ISGriRegionPasted
        DisAggiorna(False)
    End Sub

    ''' <summary>
    ''' Replaces the whole c_fald table with the pasted block, so the model row count becomes
    ''' e.NumRig whatever it was before.
    ''' </summary>
    Private Sub c_fald_ISGriPaste(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriClipboardEventArgs) Handles c_fald.ISGriPaste
        If m_evoff Then Exit Sub

        ' In demo mode the paste is refused with a message and the model is left unchanged.
        If g_dp.DemoAttiva Then
            MessageBox.Show("Operazione non consentita in modalità DEMO", g_dp.TitoloProg, _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Per-value checking is off for the bulk write and is turned back on only after every
        ' pasted row is stored.
        m_db.Modello.Dati.ControllaOgniDatoInserito = False
        ' The count is set before the loop so that every index from 0 to NumRig - 1 written below
        ' is a row of the model.
        m_db.Modello.Dati.FalNumero = e.NumRig

        ' Double.Parse follows the current culture, so pasted numbers must use its decimal
        ' separator. Columns 3 and 4 are read as pasted, since Matrice holds their list index: any
        ' text other than "Si", compared without regard to case, is stored as False. This includes
        ' an empty cell.
        For i As Integer = 0 To e.NumRig - 1
            m_db.Modello.Dati.FalZ0(i) = Double.Parse(e.Matrice(i, 0))
            m_db.Modello.Dati.FalZ1(i) = Double.Parse(e.Matrice(i, 1))
            m_db.Modello.Dati.FalGw(i) = Double.Parse(e.Matrice(i, 2))
            If String.Compare(e.MatriceOriginale(i, 3), "Si", True) = 0 Then
                m_db.Modello.Dati.FalAttiva(i) = True
            Else
                m_db.Modello.Dati.FalAttiva(i) = False
            End If
            If String.Compare(e.MatriceOriginale(i, 4), "Si", True) = 0 Then
                m_db.Modello.Dati.FalUsaZp(i) = True
            Else
                m_db.Modello.Dati.FalUsaZp(i) = False
            End If
            m_db.Modello.Dati.FalZp(i) = Double.Parse(e.Matrice(i, 5))
        Next

        ' Checking is turned back on before the refresh, so edits made afterwards are checked
        ' again.
        m_db.Modello.Dati.ControllaOgniDatoInserito = True

        ' CtrlAggiorna refills the controls from the model while m_evoff is set, so the grid
        ' events it raises return early. DisAggiorna then gets True, as in the other paste
        ' handler, while single edits pass False.
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(True)
        m_evoff = False
    End Sub

#End Region

#Region " Casi "

    ''' <summary>
    ''' Only column 0, the case name, is stored. A setter failure is ignored, and ConsentiModifica
    ''' is left untouched, unlike in the c_fald grid.
    ''' </summary>
    Private Sub c_cas_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_cas.ISGriTextChanging
        If m_evoff Then Exit Sub
        Select Case e.ICol
            Case 0
                Try
                    m_db.Modello.Dati.CasNome(e.IRig) = e.ValoreStringaNuovo
                Catch ex As Exception
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Unlike the c_fald grid, this handler checks and sets m_evoff around the redraw, so events
    ''' raised while drawing do not re-enter.
    ''' </summary>
    Private Sub c_cas_ISGriTextChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) Handles c_cas.ISGriTextChanged
        If m_evoff Then Exit Sub
        m_evoff = True
        DisAggiorna(False)
        m_evoff = False
    End Sub

    ''' <summary>
    ''' When the selected case has at least one row in c_cas_sol, the matching entry of
    ''' c_tool_cd_cmb is chosen before controls and drawing are refreshed for the new case.
    ''' </summary>
    Private Sub c_cas_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_cas.ISGriSelectedIndexChanged
        If m_evoff Then Exit Sub
        m_evoff = True

        ' e.IRig is negative when no row is selected, and AndAlso keeps such an index away from
        ' CasSolNumero.
        If e.IRig >= 0 AndAlso m_db.Modello.Dati.CasSolNumero(e.IRig) > 0 Then
            ' CasTipoVerificaGeo is a bit mask, and the Drenato bit is tested first. With both
            ' bits set, the entry is built with False, and with only NonDrenato it is built with
            ' True. For example, Drenato Or NonDrenato gives IndiciCaso(row, 0, False). A nonzero
            ' mask with neither bit selects nothing, and the Equ mask is then not looked at.
            If m_db.Modello.Dati.CasTipoVerificaGeo(e.IRig) <> 0 Then
                If m_db.Modello.Dati.CasTipoVerificaGeo(e.IRig) And MideVan.Geo.Comportamento.Drenato Then
                    c_tool_cd_cmb.SelectedItem = New DorriLin.IperFond.IndiciCaso(e.IRig, 0, False)
                ElseIf m_db.Modello.Dati.CasTipoVerificaGeo(e.IRig) And MideVan.Geo.Comportamento.NonDrenato Then
                    c_tool_cd_cmb.SelectedItem = New DorriLin.IperFond.IndiciCaso(e.IRig, 0, True)
                End If
            ElseIf m_db.Modello.Dati.CasTipoVerificaEqu(e.IRig) Then
                c_tool_cd_cmb.SelectedItem = New DorriLin.IperFond.IndiciCaso(e.IRig, 0, False)
            End If
        End If

        ' Both refreshes run while m_evoff is still set, so control changes they cause are not
        ' stored back into the new case.
        CtrlAggiorna()
        DisAggiorna(False)
        m_evoff = False
    End Sub


    ''' <summary>
    ''' If adding the case fails, the error is shown as a message. The grid then gets one row and
    ''' its last row is activated, which makes the new row the selection. m_evoff is set first, so
    ''' the selection event raised by GriAttivaRiga returns early.
    ''' </summary>
    Private Sub c_cas_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cas_agg.Click
        Try
            m_db.Modello.Dati.CasAggiungi()
        Catch ex As Exception
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        m_evoff = True
        c_cas.GriAggRig(1, False)
        c_cas.GriAttivaRiga(c_cas.GriNumRig - 1)
        CtrlAggiorna()
        DisAggiorna(False)
        m_evoff = False
    End Sub

    Private Sub c_cas_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cas_eli.Click
        Dim i As Integer
        i = c_cas.GriSelRig
        ' The selected case is deleted, or the last case when the selection is missing or out of
        ' range. For example, three cases and selection -1 give i = 2. With no cases, i is -1 and
        ' the handler returns without refreshing.
        If i < 0 OrElse i >= m_db.Modello.Dati.CasNumero Then i = m_db.Modello.Dati.CasNumero - 1
        If i < 0 Then Return
        Try
            m_db.Modello.Dati.CasElimina(i)
        Catch ex As Exception
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(False)
        m_evoff = False
    End Sub

    ''' <summary>
    ''' Empties the case list. Any error is shown, and the form is refreshed in either case.
    ''' </summary>
    Private Sub c_cas_svu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cas_svu.Click
        Try
            m_db.Modello.Dati.CasSvuota()
        Catch ex As Exception
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(False)
        m_evoff = False
    End Sub

    Private Sub c_cas_pro_Click(sender As System.Object, e As System.EventArgs) Handles c_cas_pro.Click
        ' Delegates to CtrlWizardCasi and changes nothing in the model itself.
        CtrlWizardCasi()
    End Sub

    ''' <summary>
    ''' Stores the checkbox in the selected case. Unlike the mask checkboxes below, only the drawing
    ''' is refreshed here, not the controls.
    ''' </summary>
    Private Sub c_cas_sol_pp_CheckedChanged(sender As Object, e As System.EventArgs) Handles c_cas_sol_pp.CheckedChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasAggiungiPesoProprioFondazione(c_cas.GriSelRig) = c_cas_sol_pp.Checked
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    ''' <summary>
    ''' Same pattern as c_cas_sol_pp, for the other weight flag of the case.
    ''' </summary>
    Private Sub c_cas_sol_pm_CheckedChanged(sender As Object, e As System.EventArgs) Handles c_cas_sol_pm.CheckedChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasAggiungiPesoProprioSottofondo(c_cas.GriSelRig) = c_cas_sol_pm.Checked
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    ''' <summary>
    ''' Sets or clears only the Drenato bit of the selected case's mask and keeps the NonDrenato
    ''' bit. For example, a mask with both bits keeps only NonDrenato when this box is unchecked.
    ''' Controls and drawing are then refreshed while m_evoff is set.
    ''' </summary>
    Private Sub c_cas_sol_cappordre_CheckedChanged(sender As Object, e As System.EventArgs) Handles c_cas_sol_cappordre.CheckedChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            If c_cas_sol_cappordre.Checked Then
                m_db.Modello.Dati.CasTipoVerificaGeo(c_cas.GriSelRig) = m_db.Modello.Dati.CasTipoVerificaGeo(c_cas.GriSelRig) Or Geo.Comportamento.Drenato
            Else
                m_db.Modello.Dati.CasTipoVerificaGeo(c_cas.GriSelRig) = m_db.Modello.Dati.CasTipoVerificaGeo(c_cas.GriSelRig) And Not Geo.Comportamento.Drenato
            End If
        Catch ex As Exception
        End Try
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(False)
        m_evoff = False
    End Sub

    ''' <summary>
    ''' Mirror of the handler above, acting on the NonDrenato bit and keeping Drenato.
    ''' </summary>
    Private Sub c_cas_sol_capporndr_CheckedChanged(sender As Object, e As System.EventArgs) Handles c_cas_sol_capporndr.CheckedChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            If c_cas_sol_capporndr.Checked Then
                m_db.Modello.Dati.CasTipoVerificaGeo(c_cas.GriSelRig) = m_db.Modello.Dati.CasTipoVerificaGeo(c_cas.GriSelRig) Or Geo.Comportamento.NonDrenato
            Else
                m_db.Modello.Dati.CasTipoVerificaGeo(c_cas.GriSelRig) = m_db.Modello.Dati.CasTipoVerificaGeo(c_cas.GriSelRig) And Not Geo.Comportamento.NonDrenato
            End If
        Catch ex As Exception
        End Try
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(False)
        m_evoff = False
    End Sub

    ''' <summary>
    ''' Same set-or-clear handling on CasTipoVerificaEqu with the Ribaltamento bit, so a
    ''' Sollevamento bit already set is kept.
    ''' </summary>
    Private Sub c_cas_sol_equrib_CheckedChanged(sender As Object, e As System.EventArgs) Handles c_cas_sol_equrib.CheckedChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            If c_cas_sol_equrib.Checked Then
                m_db.Modello.Dati.CasTipoVerificaEqu(c_cas.GriSelRig) = m_db.Modello.Dati.CasTipoVerificaEqu(c_cas.GriSelRig) Or ProGeo.ModIperFond.ModTipoVerificaEqu.Ribaltamento
            Else
                m_db.Modello.Dati.CasTipoVerificaEqu(c_cas.GriSelRig) = m_db.Modello.Dati.CasTipoVerificaEqu(c_cas.GriSelRig) And Not ProGeo.ModIperFond.ModTipoVerificaEqu.Ribaltamento
            End If
        Catch ex As Exception
        End Try
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(False)
        m_evoff = False
    End Sub

    ''' <summary>
    ''' Sets or clears the Sollevamento bit and keeps Ribaltamento.
    ''' </summary>
    Private Sub c_cas_sol_equupl_CheckedChanged(sender As Object, e As System.EventArgs) Handles c_cas_sol_equupl.CheckedChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            If c_cas_sol_equupl.Checked Then
                m_db.Modello.Dati.CasTipoVerificaEqu(c_cas.GriSelRig) = m_db.Modello.Dati.CasTipoVerificaEqu(c_cas.GriSelRig) Or ProGeo.ModIperFond.ModTipoVerificaEqu.Sollevamento
            Else
                m_db.Modello.Dati.CasTipoVerificaEqu(c_cas.GriSelRig) = m_db.Modello.Dati.CasTipoVerificaEqu(c_cas.GriSelRig) And Not ProGeo.ModIperFond.ModTipoVerificaEqu.Sollevamento
            End If
        Catch ex As Exception
        End Try
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(False)
        m_evoff = False
    End Sub

    Private Sub c_cas_tepp_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles c_cas_tepp.SelectedIndexChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        ' The list position is mapped to an effect: 1 gives Favorevole and 2 gives Sfavorevole.
        ' Position 0, no selection (-1) and any other position give Indefinito.
        Select Case c_cas_tepp.SelectedIndex
            Case 1
                m_db.Modello.Dati.CasEffettoPesoProprio(c_cas.GriSelRig) = ProGeo.ModIperFond.ModTipoEffetto.Favorevole
            Case 2
                m_db.Modello.Dati.CasEffettoPesoProprio(c_cas.GriSelRig) = ProGeo.ModIperFond.ModTipoEffetto.Sfavorevole
            Case Else
                m_db.Modello.Dati.CasEffettoPesoProprio(c_cas.GriSelRig) = ProGeo.ModIperFond.ModTipoEffetto.Indefinito
        End Select
        m_evoff = True
        DisAggiorna(False)
        m_evoff = False
    End Sub

    ''' <summary>
    ''' Edits a row of the case selected in c_cas: c_cas.GriSelRig picks the case and e.IRig the row
    ''' within c_cas_sol. Column 0 is text and columns 1 to 5 are numbers. Failures are ignored and
    ''' the edit is not refused.
    ''' </summary>
    Private Sub c_cas_sol_ISGriTextChanging(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_cas_sol.ISGriTextChanging
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Select Case e.ICol
            Case 0
                Try
                    m_db.Modello.Dati.CasSolNome(c_cas.GriSelRig, e.IRig) = e.ValoreStringaNuovo
                Catch ex As Exception
                End Try
            Case 1
                Try
                    m_db.Modello.Dati.CasSolNorZ(c_cas.GriSelRig, e.IRig) = e.ValoreNumeroNuovo
                Catch ex As Exception
                End Try
            Case 2
                Try
                    m_db.Modello.Dati.CasSolNorX(c_cas.GriSelRig, e.IRig) = e.ValoreNumeroNuovo
                Catch ex As Exception
                End Try
            Case 3
                Try
                    m_db.Modello.Dati.CasSolNorY(c_cas.GriSelRig, e.IRig) = e.ValoreNumeroNuovo
                Catch ex As Exception
                End Try
            Case 4
                Try
                    m_db.Modello.Dati.CasSolMomX(c_cas.GriSelRig, e.IRig) = e.ValoreNumeroNuovo
                Catch ex As Exception
                End Try
            Case 5
                Try
                    m_db.Modello.Dati.CasSolMomY(c_cas.GriSelRig, e.IRig) = e.ValoreNumeroNuovo
                Catch ex As Exception
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Only redraws, because the values were already stored while changing.
    ''' </summary>
    Private Sub c_cas_sol_ISGriTextChanged(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriIndexEventArgs) Handles c_cas_sol.ISGriTextChanged
        DisAggiorna(False)
    End Sub
    Private Sub c_cas_sol_ISGriRegionPasted(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriSelectionEventArgs) Handles c_cas_sol.ISGriRegionPasted
        DisAggiorna(False)
    End Sub

    ''' <summary>
    ''' Replaces every row of the selected case with the pasted block. A case must be selected, and
    ''' demo mode refuses the paste. The case's row count is set to e.NumRig before the loop, so
    ''' each index written below exists.
    ''' </summary>
    Private Sub c_cas_sol_ISGriPaste(ByVal sender As Object, ByVal e As MideVan.CtrGriStringhe.ISGriClipboardEventArgs) Handles c_cas_sol.ISGriPaste
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub

        If g_dp.DemoAttiva Then
            MessageBox.Show("Operazione non consentita in modalità DEMO", g_dp.TitoloProg, _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        m_db.Modello.Dati.ControllaOgniDatoInserito = False
        m_db.Modello.Dati.CasSolNumero(c_cas.GriSelRig) = e.NumRig

        For i As Integer = 0 To e.NumRig - 1
            ' The name is taken from Matrice as text. Columns 1 to 5 go through Double.Parse in
            ' the current culture, like the numeric columns of the c_fald paste.
            m_db.Modello.Dati.CasSolNome(c_cas.GriSelRig, i) = e.Matrice(i, 0)
            m_db.Modello.Dati.CasSolNorZ(c_cas.GriSelRig, i) = Double.Parse(e.Matrice(i, 1))
            m_db.Modello.Dati.CasSolNorX(c_cas.GriSelRig, i) = Double.Parse(e.Matrice(i, 2))
            m_db.Modello.Dati.CasSolNorY(c_cas.GriSelRig, i) = Double.Parse(e.Matrice(i, 3))
            m_db.Modello.Dati.CasSolMomX(c_cas.GriSelRig, i) = Double.Parse(e.Matrice(i, 4))
            m_db.Modello.Dati.CasSolMomY(c_cas.GriSelRig, i) = Double.Parse(e.Matrice(i, 5))
        Next

        ' Checking is turned back on once the selected case holds all pasted rows.
        m_db.Modello.Dati.ControllaOgniDatoInserito = True

        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(True)
        m_evoff = False
    End Sub

    ''' <summary>
    ''' Adds a row to the selected case. Unlike adding a case, no grid row is appended here, so the
    ''' new row reaches c_cas_sol only through CtrlAggiorna.
    ''' </summary>
    Private Sub c_cas_sol_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cas_sol_agg.Click
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasSolAggiungi(c_cas.GriSelRig)
        Catch ex As Exception
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(False)
        m_evoff = False
    End Sub

    Private Sub c_cas_sol_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cas_sol_eli.Click
        Dim i As Integer
        If c_cas.GriSelRig < 0 Then Exit Sub

        i = c_cas_sol.GriSelRig
        ' The selected row is deleted, or the case's last row when the selection is missing or out
        ' of range. For example, a case with 4 rows and selection 7 gives i = 3. With 0 rows, i is
        ' -1 and the handler returns.
        If i < 0 OrElse i >= m_db.Modello.Dati.CasSolNumero(c_cas.GriSelRig) Then i = m_db.Modello.Dati.CasSolNumero(c_cas.GriSelRig) - 1
        If i < 0 Then Return
        Try
            m_db.Modello.Dati.CasSolElimina(c_cas.GriSelRig, i)
        Catch ex As Exception
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(False)
        m_evoff = False
    End Sub

    ''' <summary>
    ''' Empties the rows of the selected case and leaves the other cases as they are.
    ''' </summary>
    Private Sub c_cas_sol_svu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cas_sol_svu.Click
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasSolSvuota(c_cas.GriSelRig)
        Catch ex As Exception
            MessageBox.Show(ex.Message, g_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        m_evoff = True
        CtrlAggiorna()
        DisAggiorna(False)
        m_evoff = False
    End Sub

    ''' <summary>
    ''' Stores the checkbox in the selected case and only redraws.
    ''' </summary>
    Private Sub c_cas_azi_usa_CheckedChanged(sender As Object, e As System.EventArgs) Handles c_cas_azi_usa.CheckedChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasUsaFsAzi(c_cas.GriSelRig) = c_cas_azi_usa.Checked
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    Private Sub c_cas_azi_gg1fav_ValueChanged(sender As Object, e As System.EventArgs) Handles c_cas_azi_gg1fav.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsAziGammaG1Fav(c_cas.GriSelRig) = Convert.ToDouble(c_cas_azi_gg1fav.Value)
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    ''' <summary>
    ''' Same pattern as above, for the Sfa field of G1.
    ''' </summary>
    Private Sub c_cas_azi_gg1sfa_ValueChanged(sender As Object, e As System.EventArgs) Handles c_cas_azi_gg1sfa.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsAziGammaG1Sfa(c_cas.GriSelRig) = Convert.ToDouble(c_cas_azi_gg1sfa.Value)
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    ''' <summary>
    ''' Same pattern, for the Fav field of G2.
    ''' </summary>
    Private Sub c_cas_azi_gg2fav_ValueChanged(sender As Object, e As System.EventArgs) Handles c_cas_azi_gg2fav.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsAziGammaG2Fav(c_cas.GriSelRig) = Convert.ToDouble(c_cas_azi_gg2fav.Value)
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    ''' <summary>
    ''' Same pattern, for the Sfa field of G2.
    ''' </summary>
    Private Sub c_cas_azi_gg2sfa_ValueChanged(sender As Object, e As System.EventArgs) Handles c_cas_azi_gg2sfa.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsAziGammaG2Sfa(c_cas.GriSelRig) = Convert.ToDouble(c_cas_azi_gg2sfa.Value)
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    ''' <summary>
    ''' Same pattern, for the Fav field of Qi.
    ''' </summary>
    Private Sub c_cas_azi_gqifav_ValueChanged(sender As Object, e As System.EventArgs) Handles c_cas_azi_gqifav.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsAziGammaQiFav(c_cas.GriSelRig) = Convert.ToDouble(c_cas_azi_gqifav.Value)
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

    ''' <summary>
    ''' Same pattern, for the Sfa field of Qi, the last of the six values.
    ''' </summary>
    Private Sub c_cas_azi_gqisfa_ValueChanged(sender As Object, e As System.EventArgs) Handles c_cas_azi_gqisfa.ValueChanged
        If m_evoff Then Exit Sub
        If c_cas.GriSelRig < 0 Then Exit Sub
        Try
            m_db.Modello.Dati.CasFsAziGammaQiSfa(c_cas.GriSelRig) = Convert.ToDouble(c_cas_azi_gqisfa.Value)
        Catch ex As Exception
        End Try
        DisAggiorna(False)
    End Sub

#End Region

#End Region

End Class
