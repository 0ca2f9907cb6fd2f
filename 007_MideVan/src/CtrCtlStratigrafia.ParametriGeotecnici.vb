' Handles the user-interface events of the layer editor: the layer grid c_str, the water-table
' grid c_fal, and a checkbox plus numeric field for each parameter of the selected layer. Every
' handler returns at once when m_eventoff is set or m_str is Nothing, and the per-layer handlers
' also return when no grid row is selected, so code that fills controls programmatically can raise
' the flag to keep those writes out of the model. A numeric edit passes twice: a Changing handler
' may veto the new value through ConsentiModifica, then the Changed handler copies it into m_str
' or m_str.Falda. SegnalaDatoCambiato is called only when a stored value actually differs, and it
' comes after CtrDisegna(False) and CtrCreaRelazioneWebCtr.
Option Strict On
Option Explicit On

Partial Public Class CtrCtlStratigrafia
    Inherits System.Windows.Forms.UserControl

#Region "Variabili locali e proprieta'"

    'STRATIGRAFIA ------------------------------------------------------------------------------------------------
    Private Sub c_str_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_str.ISGriSelectedIndexChanged
        ' Runs when the layer grid selection moves. It retitles the details tab, sets the layer
        ' buttons and refreshes the detail fields through CtrAggiornaStrato. Only after
        ' re-enabling events does it call CtrDisegna(True) and rebuild the web relation.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub

        ' Raised before CtrAggiornaStrato, so any handler in this class that fires while the
        ' detail controls are refreshed exits at once instead of writing their values into m_str.
        m_eventoff = True

        'inserisco titolo
        If c_str.GriSelRig >= 0 Then
            ' GriSelRig is zero-based and the title is one-based, so selecting row 0 shows
            ' "Caratteristiche strato 1".
            c_tab0.Text = String.Format("Caratteristiche strato {0}", c_str.GriSelRig + 1)
        Else
            ' Reached for any negative GriSelRig, which the handlers in this class treat as no row
            ' selected.
            c_tab0.Text = "Nessuno strato selezionato"
        End If

        'gestisci bottoniera
        c_str_eli.Enabled = c_str.GriSelRig >= 0
        ' Delete and insert both need a selected row, since they act relative to it.
        c_str_ins.Enabled = c_str.GriSelRig >= 0

        ' Up needs a row above and down needs a row below. With three rows, row 0 enables only
        ' down, row 2 only up, row 1 both, and -1 neither.
        c_str_su.Enabled = c_str.GriSelRig > 0
        c_str_giu.Enabled = c_str.GriSelRig >= 0 AndAlso c_str.GriSelRig < c_str.GriNumRig - 1

        'aggiorna le cose dello strato selezionato
        CtrAggiornaStrato()

        'riabilita gli eventi
        m_eventoff = False

        'sgnala disegno dell'immagine
        CtrDisegna(True)

        'modifica la struttura web per il controllo
        CtrCreaRelazioneWebCtr()
    End Sub


    'Falda ----------------------------------------------------------------------------------------------
    Private Sub c_fal_ISGriTextChanging(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriTextChangingEventArgs) Handles c_fal.ISGriTextChanging
        ' Validates a water-table cell before the grid accepts it, against the z0 already stored
        ' for the same row; setting ConsentiModifica to False rejects the edit. CtrDisegna(False)
        ' and CtrCreaRelazioneWebCtr are called afterwards whether or not the edit was vetoed.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub

        'controllo assegnazioni 
        Select Case e.ICol
            ' Column 1 (z1) must stay strictly below the stored z0. With z0 = 10, the value 8 is
            ' accepted and 10 or 12 are rejected.
            Case 1
                If e.ValoreNumeroNuovo >= m_str.Falda(e.IRig).z0 Then e.ConsentiModifica = False
            ' Column 3 (Gw) must be strictly positive, so 0 is rejected as well as negatives.
            Case 3
                If e.ValoreNumeroNuovo <= 0 Then e.ConsentiModifica = False
            ' Column 5 (zp) may not be below z0: with z0 = 10, the value 10 is accepted and 9
            ' rejected. Column 0 has no check, so moving z0 later does not re-test an existing z1
            ' or zp.
            Case 5
                If (e.ValoreNumeroNuovo < m_str.Falda(e.IRig).z0) Then e.ConsentiModifica = False
        End Select


        'avvisa del cambio del dato
        CtrDisegna(False)

        'modifica la struttura web per il controllo
        CtrCreaRelazioneWebCtr()
    End Sub
    Private Sub c_fal_ISGriTextChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriIndexEventArgs) Handles c_fal.ISGriTextChanged
        ' Copies the accepted cell into m_str.Falda for the edited row. Columns 0 to 5 map in
        ' order to z0, z1, GwDef, Gw, UsaZp and zp. The row index comes from the event, not from
        ' the grid selection, so no selection check is needed here.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub


        'inserisce e cancella il dato
        Select Case e.ICol
            Case 0
                ' Each case compares before assigning, so SegnalaDatoCambiato fires only for a
                ' real change. The CtrDisegna and CtrCreaRelazioneWebCtr calls below run for every
                ' edit, changed or not, and also for a column outside 0 to 5.
                If (m_str.Falda(e.IRig).z0 <> c_fal.GriValoreNumero(e.IRig, e.ICol)) Then
                    m_str.Falda(e.IRig).z0 = c_fal.GriValoreNumero(e.IRig, e.ICol)
                    SegnalaDatoCambiato()
                End If
            Case 1
                If (m_str.Falda(e.IRig).z1 <> c_fal.GriValoreNumero(e.IRig, e.ICol)) Then
                    m_str.Falda(e.IRig).z1 = c_fal.GriValoreNumero(e.IRig, e.ICol)
                    SegnalaDatoCambiato()
                End If
            Case 2
                ' GwDef and UsaZp are checkbox columns, so they are read with GriValoreBooleano
                ' rather than GriValoreNumero.
                If (m_str.Falda(e.IRig).GwDef <> c_fal.GriValoreBooleano(e.IRig, e.ICol)) Then
                    m_str.Falda(e.IRig).GwDef = c_fal.GriValoreBooleano(e.IRig, e.ICol)
                    SegnalaDatoCambiato()
                End If
            Case 3
                If (m_str.Falda(e.IRig).Gw <> c_fal.GriValoreNumero(e.IRig, e.ICol)) Then
                    m_str.Falda(e.IRig).Gw = c_fal.GriValoreNumero(e.IRig, e.ICol)
                    SegnalaDatoCambiato()
                End If
            Case 4
                If (m_str.Falda(e.IRig).UsaZp <> c_fal.GriValoreBooleano(e.IRig, e.ICol)) Then
                    m_str.Falda(e.IRig).UsaZp = c_fal.GriValoreBooleano(e.IRig, e.ICol)
                    SegnalaDatoCambiato()
                End If
            Case 5
                If (m_str.Falda(e.IRig).zp <> c_fal.GriValoreNumero(e.IRig, e.ICol)) Then
                    m_str.Falda(e.IRig).zp = c_fal.GriValoreNumero(e.IRig, e.ICol)
                    SegnalaDatoCambiato()
                End If
        End Select

        'avvisa del cambio del dato
        CtrDisegna(False)

        'modifica la struttura web per il controllo
        CtrCreaRelazioneWebCtr()
    End Sub
    Private Sub c_fal_ISGriSelectedIndexChanged(ByVal sender As Object, ByVal e As CtrGriStringhe.ISGriSelectedIndexChangedEventArgs) Handles c_fal.ISGriSelectedIndexChanged
        ' In the water-table grid, only the delete button depends on the selection.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub

        ' Delete needs a selected row; -1 disables it.
        c_fal_eli.Enabled = c_fal.GriSelRig >= 0
    End Sub

    'Classificazione-----------------------------------------------------------------------------------------------
    Private Sub c_stra_tipter_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_tipter_def.CheckedChanged
        ' Stores the checkbox state in ClasseDef of the selected layer and lets the classification
        ' picker be edited only while the box is checked.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        ' The picker's Enabled is set before the comparison, so it follows the checkbox even when
        ' ClasseDef already matches. Unchecking does not clear the stored classification.
        c_stra_tipter.Enabled = c_stra_tipter_def.Checked
        If (m_str(c_str.GriSelRig).ClasseDef <> c_stra_tipter_def.Checked) Then
            m_str(c_str.GriSelRig).ClasseDef = c_stra_tipter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    Private Sub c_stra_nom_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_nom.TextChanged
        ' Keeps the layer name in step in two places: Nome of the selected layer and column 0 of
        ' the layer grid.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (m_str(c_str.GriSelRig).Nome <> c_stra_nom.Text) Then
            m_str(c_str.GriSelRig).Nome = c_stra_nom.Text

            ' The grid write is fenced by m_eventoff, so any grid event it raises is ignored by
            ' the handlers here and does not run the selection code again.
            m_eventoff = True
            c_str.GriValoreStringa(c_str.GriSelRig, 0) = c_stra_nom.Text
            m_eventoff = False

            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    Private Sub c_stra_des_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_des.TextChanged
        ' Unlike the name, the description is kept only in the layer, so no grid cell is updated.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (m_str(c_str.GriSelRig).Descrizione <> c_stra_des.Text) Then
            m_str(c_str.GriSelRig).Descrizione = c_stra_des.Text
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    Private Sub c_stra_tipter_ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_tipter.ISDatoCambiato
        ' Copies the three values of the classification picker (TerTipo, TerClasseTerreno and
        ' TerClasseRoccia) into the selected layer.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub

        'inserisce e cancella il dato
        Dim irig As Integer = c_str.GriSelRig
        If (irig < 0) Then Exit Sub

        Dim cambiato As Boolean = False
        ' Each value is compared separately and the result gathered in cambiato. The notification
        ' calls below run once even when all three differ, and not at all when none does.
        If (m_str(irig).Classe <> c_stra_tipter.TerTipo) Then
            m_str(irig).Classe = c_stra_tipter.TerTipo
            cambiato = True
        End If
        If (m_str(irig).ClasseTerreno <> c_stra_tipter.TerClasseTerreno) Then
            m_str(irig).ClasseTerreno = c_stra_tipter.TerClasseTerreno
            cambiato = True
        End If
        If (m_str(irig).ClasseRoccia <> c_stra_tipter.TerClasseRoccia) Then
            m_str(irig).ClasseRoccia = c_stra_tipter.TerClasseRoccia
            cambiato = True
        End If

        'segnala il cambiamento
        If cambiato Then
            ' Single redraw, web rebuild and change notice for the whole picker update.
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

#Region "PARAMETRI GEOTECNICI"
    'Coesione---------------------------------------------------------------------------------------------------------
    Private Sub c_stra_coeter_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_coeter_def.CheckedChanged
        ' Each parameter below uses the same three handlers. A _def checkbox enables its numeric
        ' field and is stored in the layer's matching Def flag, a Changing handler vetoes bad
        ' input, and a Changed handler stores NumValore. Here the flag is CoeDef.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        ' Enabling happens before the comparison so the field follows the box. Unchecking leaves
        ' the stored Coe untouched.
        c_stra_coeter.Enabled = c_stra_coeter_def.Checked
        If (m_str(c_str.GriSelRig).CoeDef <> c_stra_coeter_def.Checked) Then
            m_str(c_str.GriSelRig).CoeDef = c_stra_coeter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Negative input is refused and zero is allowed; there is no upper limit.
    ''' </summary>
    Private Sub c_stra_coeter_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_coeter.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (e.ValoreNuovo < 0) Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Stores NumValore in Coe only when it differs, so re-entering the same number raises no
    ''' change notice. The GriSelRig check keeps m_str from being indexed with -1.
    ''' </summary>
    Private Sub c_stra_coeter_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_coeter.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        ' The comparison is an exact equality test on the stored value, so any difference at all
        ' counts as a change.
        If (m_str(c_str.GriSelRig).Coe <> c_stra_coeter.NumValore) Then
            m_str(c_str.GriSelRig).Coe = c_stra_coeter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    'Angolo attrito---------------------------------------------------------------------------------------------------------
    Private Sub c_stra_fiter_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_fiter_def.CheckedChanged
        ' Same pattern as cohesion, with the flag stored in FiDef and the field c_stra_fiter.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        c_stra_fiter.Enabled = c_stra_fiter_def.Checked
        If (m_str(c_str.GriSelRig).FiDef <> c_stra_fiter_def.Checked) Then
            m_str(c_str.GriSelRig).FiDef = c_stra_fiter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Only a lower bound of zero is applied to this field; no upper bound is checked here.
    ''' </summary>
    Private Sub c_stra_fiter_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_fiter.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (e.ValoreNuovo < 0) Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes Fi of the selected layer when NumValore differs, then redraws and notifies.
    ''' </summary>
    Private Sub c_stra_fiter_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_fiter.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (m_str(c_str.GriSelRig).Fi <> c_stra_fiter.NumValore) Then
            m_str(c_str.GriSelRig).Fi = c_stra_fiter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    'Coesione nd---------------------------------------------------------------------------------------------------------
    Private Sub c_stra_suter_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_suter_def.CheckedChanged
        ' Same pattern, with the flag in SuDef and the field c_stra_suter.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        c_stra_suter.Enabled = c_stra_suter_def.Checked
        If (m_str(c_str.GriSelRig).SuDef <> c_stra_suter_def.Checked) Then
            m_str(c_str.GriSelRig).SuDef = c_stra_suter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Negative values are vetoed; zero passes.
    ''' </summary>
    Private Sub c_stra_suter_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_suter.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (e.ValoreNuovo < 0) Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes Su of the selected layer only on an actual change.
    ''' </summary>
    Private Sub c_stra_suter_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_suter.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (m_str(c_str.GriSelRig).Su <> c_stra_suter.NumValore) Then
            m_str(c_str.GriSelRig).Su = c_stra_suter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    'Coesione drenata qu---------------------------------------------------------------------------------------------------------
    Private Sub c_stra_quter_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_quter_def.CheckedChanged
        ' Same pattern, with the flag in QuDef and the field c_stra_quter.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        c_stra_quter.Enabled = c_stra_quter_def.Checked
        If (m_str(c_str.GriSelRig).QuDef <> c_stra_quter_def.Checked) Then
            m_str(c_str.GriSelRig).QuDef = c_stra_quter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Negative values are vetoed; zero passes.
    ''' </summary>
    Private Sub c_stra_quter_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_quter.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (e.ValoreNuovo < 0) Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes Qu of the selected layer only on an actual change.
    ''' </summary>
    Private Sub c_stra_quter_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_quter.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (m_str(c_str.GriSelRig).Qu <> c_stra_quter.NumValore) Then
            m_str(c_str.GriSelRig).Qu = c_stra_quter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    'RQD---------------------------------------------------------------------------------------------------------
    Private Sub c_stra_rqdter_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_rqdter_def.CheckedChanged
        ' Same pattern, with the flag in RQDDef and the field c_stra_rqdter.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        c_stra_rqdter.Enabled = c_stra_rqdter_def.Checked
        If (m_str(c_str.GriSelRig).RQDDef <> c_stra_rqdter_def.Checked) Then
            m_str(c_str.GriSelRig).RQDDef = c_stra_rqdter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' The only field with an upper bound. Values from 0 to 1 inclusive pass, so 0.75 is accepted
    ''' while 1.2 and -0.1 are refused.
    ''' </summary>
    Private Sub c_stra_rqdter_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_rqdter.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (e.ValoreNuovo < 0) Then e.ConsentiModifica = False
        ' The two tests are independent, and either one alone vetoes the edit. Nothing ever sets
        ' ConsentiModifica back to True.
        If (e.ValoreNuovo > 1) Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Stores RQD exactly as entered, already within 0 to 1 because of the veto above.
    ''' </summary>
    Private Sub c_stra_rqdter_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_rqdter.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (m_str(c_str.GriSelRig).RQD <> c_stra_rqdter.NumValore) Then
            m_str(c_str.GriSelRig).RQD = c_stra_rqdter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    'Mod Edometrico e1 ----------------------------------------------------------------------------------------------
    Private Sub c_stra_mode1ter_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_mode1ter_def.CheckedChanged
        ' Same pattern, with the flag in ModE1Def and the field c_stra_mode1ter.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        c_stra_mode1ter.Enabled = c_stra_mode1ter_def.Checked
        If (m_str(c_str.GriSelRig).ModE1Def <> c_stra_mode1ter_def.Checked) Then
            m_str(c_str.GriSelRig).ModE1Def = c_stra_mode1ter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Negative values are vetoed; zero passes.
    ''' </summary>
    Private Sub c_stra_mode1ter_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_mode1ter.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (e.ValoreNuovo < 0) Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes ModE1 of the selected layer only on an actual change.
    ''' </summary>
    Private Sub c_stra_mode1ter_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_mode1ter.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (m_str(c_str.GriSelRig).ModE1 <> c_stra_mode1ter.NumValore) Then
            m_str(c_str.GriSelRig).ModE1 = c_stra_mode1ter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    'Mod Deformabilita' G0 ----------------------------------------------------------------------------------------------
    Private Sub c_stra_modg1ter_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_modg1ter_def.CheckedChanged
        ' Same pattern, with the flag in ModG1Def and the field c_stra_modg1ter.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        c_stra_modg1ter.Enabled = c_stra_modg1ter_def.Checked
        If (m_str(c_str.GriSelRig).ModG1Def <> c_stra_modg1ter_def.Checked) Then
            m_str(c_str.GriSelRig).ModG1Def = c_stra_modg1ter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Negative values are vetoed; zero passes.
    ''' </summary>
    Private Sub c_stra_modg1ter_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_modg1ter.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (e.ValoreNuovo < 0) Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes ModG1 of the selected layer only on an actual change.
    ''' </summary>
    Private Sub c_stra_modg1ter_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_modg1ter.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (m_str(c_str.GriSelRig).ModG1 <> c_stra_modg1ter.NumValore) Then
            m_str(c_str.GriSelRig).ModG1 = c_stra_modg1ter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    'Coefficiente Poisson  u1 ----------------------------------------------------------------------------------------------
    Private Sub c_stra_conu1ter_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_conu1ter_def.CheckedChanged
        ' Same pattern, with the flag in CoefNu1Def and the field c_stra_conu1ter.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        c_stra_conu1ter.Enabled = c_stra_conu1ter_def.Checked
        If (m_str(c_str.GriSelRig).CoefNu1Def <> c_stra_conu1ter_def.Checked) Then
            m_str(c_str.GriSelRig).CoefNu1Def = c_stra_conu1ter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Only negatives are refused here, so any non-negative number is passed on to CoefNu1.
    ''' </summary>
    Private Sub c_stra_conu1ter_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_conu1ter.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (e.ValoreNuovo < 0) Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes CoefNu1 of the selected layer only on an actual change.
    ''' </summary>
    Private Sub c_stra_conu1ter_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_conu1ter.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (m_str(c_str.GriSelRig).CoefNu1 <> c_stra_conu1ter.NumValore) Then
            m_str(c_str.GriSelRig).CoefNu1 = c_stra_conu1ter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    'Modulo di devormabilita' Edum---------------------------------------------------------------------------------------------------------
    Private Sub c_stra_modeuter_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_modeuter_def.CheckedChanged
        ' Same pattern, with the flag in ModEuDef and the field c_stra_modeuter.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        c_stra_modeuter.Enabled = c_stra_modeuter_def.Checked
        If (m_str(c_str.GriSelRig).ModEuDef <> c_stra_modeuter_def.Checked) Then
            m_str(c_str.GriSelRig).ModEuDef = c_stra_modeuter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Negative values are vetoed; zero passes.
    ''' </summary>
    Private Sub c_stra_modeuter_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_modeuter.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (e.ValoreNuovo < 0) Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes ModEu of the selected layer only on an actual change.
    ''' </summary>
    Private Sub c_stra_modeuter_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_modeuter.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (m_str(c_str.GriSelRig).ModEu <> c_stra_modeuter.NumValore) Then
            m_str(c_str.GriSelRig).ModEu = c_stra_modeuter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    'Modulo di devormabilita' G0---------------------------------------------------------------------------------------------------------
    Private Sub c_stra_modguter_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_modguter_def.CheckedChanged
        ' Same pattern, with the flag in ModGuDef and the field c_stra_modguter.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        c_stra_modguter.Enabled = c_stra_modguter_def.Checked
        If (m_str(c_str.GriSelRig).ModGuDef <> c_stra_modguter_def.Checked) Then
            m_str(c_str.GriSelRig).ModGuDef = c_stra_modguter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Negative values are vetoed; zero passes.
    ''' </summary>
    Private Sub c_stra_modguter_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_modguter.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (e.ValoreNuovo < 0) Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes ModGu of the selected layer only on an actual change.
    ''' </summary>
    Private Sub c_stra_modguter_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_modguter.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (m_str(c_str.GriSelRig).ModGu <> c_stra_modguter.NumValore) Then
            m_str(c_str.GriSelRig).ModGu = c_stra_modguter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

    'Modulo di devormabilita' volumetrica Gd---------------------------------------------------------------------------------------------------------
    Private Sub c_stra_gdter_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_gdter_def.CheckedChanged
        ' Same pattern, with the flag in GdDef and the field c_stra_gdter.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        c_stra_gdter.Enabled = c_stra_gdter_def.Checked
        If (m_str(c_str.GriSelRig).GdDef <> c_stra_gdter_def.Checked) Then
            m_str(c_str.GriSelRig).GdDef = c_stra_gdter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Negative values are vetoed; zero passes.
    ''' </summary>
    Private Sub c_stra_gdter_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_gdter.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (e.ValoreNuovo < 0) Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes Gd of the selected layer only on an actual change.
    ''' </summary>
    Private Sub c_stra_gdter_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_gdter.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (m_str(c_str.GriSelRig).Gd <> c_stra_gdter.NumValore) Then
            m_str(c_str.GriSelRig).Gd = c_stra_gdter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    'Modulo di di taglio Gt---------------------------------------------------------------------------------------------------------
    Private Sub c_stra_gtter_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_gtter_def.CheckedChanged
        ' Same pattern, with the flag in GtDef and the field c_stra_gtter.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        c_stra_gtter.Enabled = c_stra_gtter_def.Checked
        If (m_str(c_str.GriSelRig).GtDef <> c_stra_gtter_def.Checked) Then
            m_str(c_str.GriSelRig).GtDef = c_stra_gtter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Negative values are vetoed; zero passes.
    ''' </summary>
    Private Sub c_stra_gtter_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_gtter.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (e.ValoreNuovo < 0) Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes Gt of the selected layer only on an actual change.
    ''' </summary>
    Private Sub c_stra_gtter_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_gtter.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (m_str(c_str.GriSelRig).Gt <> c_stra_gtter.NumValore) Then
            m_str(c_str.GriSelRig).Gt = c_stra_gtter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    'Sovraconsolidazione OCR---------------------------------------------------------------------------------------------------------
    Private Sub c_stra_ocrter_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_ocrter_def.CheckedChanged
        ' Same pattern, with the flag in OCRDef and the field c_stra_ocrter.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        c_stra_ocrter.Enabled = c_stra_ocrter_def.Checked
        If (m_str(c_str.GriSelRig).OCRDef <> c_stra_ocrter_def.Checked) Then
            m_str(c_str.GriSelRig).OCRDef = c_stra_ocrter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Unlike the other validators, this one calls CtrDisegna(False) and CtrCreaRelazioneWebCtr on
    ''' a negative value before vetoing it. A non-negative value passes without any call.
    ''' </summary>
    Private Sub c_stra_ocrter_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_ocrter.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        ' Zero is not negative, so it is accepted like any positive value.
        If (e.ValoreNuovo < 0) Then
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            e.ConsentiModifica = False
        End If
    End Sub
    ''' <summary>
    ''' Writes OCR of the selected layer only on an actual change.
    ''' </summary>
    Private Sub c_stra_ocrter_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_ocrter.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (m_str(c_str.GriSelRig).OCR <> c_stra_ocrter.NumValore) Then
            m_str(c_str.GriSelRig).OCR = c_stra_ocrter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    'indice di comprimibilita'---------------------------------------------------------------------------------------------------------
    Private Sub c_stra_kidter_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_kidter_def.CheckedChanged
        ' Same pattern, with the flag in KidDef and the field c_stra_kidter.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        c_stra_kidter.Enabled = c_stra_kidter_def.Checked
        If (m_str(c_str.GriSelRig).KidDef <> c_stra_kidter_def.Checked) Then
            m_str(c_str.GriSelRig).KidDef = c_stra_kidter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Negative values are vetoed; zero passes.
    ''' </summary>
    Private Sub c_stra_kidter_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_kidter.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (e.ValoreNuovo < 0) Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' Writes Kid of the selected layer only on an actual change.
    ''' </summary>
    Private Sub c_stra_kidter_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_kidter.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (m_str(c_str.GriSelRig).Kid <> c_stra_kidter.NumValore) Then
            m_str(c_str.GriSelRig).Kid = c_stra_kidter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    'Velocita onde S ---------------------------------------------------------------------------------------------------------
    Private Sub c_stra_vester_def_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_vester_def.CheckedChanged
        ' Same pattern, with the flag in VsDef and the field c_stra_vester.
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        c_stra_vester.Enabled = c_stra_vester_def.Checked
        If (m_str(c_str.GriSelRig).VsDef <> c_stra_vester_def.Checked) Then
            m_str(c_str.GriSelRig).VsDef = c_stra_vester_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' The test applies to NumValore as the field holds it, before the unit conversion done when
    ''' storing.
    ''' </summary>
    Private Sub c_stra_vester_ISNumTextChanging(ByVal sender As Object, ByVal e As CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_vester.ISNumTextChanging
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        If (e.ValoreNuovo < 0) Then e.ConsentiModifica = False
    End Sub
    ''' <summary>
    ''' The only parameter whose value is converted on its way into the layer, through
    ''' UMis.ConvertiVelocita. Apart from that it follows the same compare, store and notify flow as
    ''' the others.
    ''' </summary>
    Private Sub c_stra_vester_ISNumTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_stra_vester.ISNumTextChanged
        If m_eventoff Then Exit Sub
        If m_str Is Nothing Then Exit Sub
        If c_str.GriSelRig < 0 Then Exit Sub

        ' The field holds Vs in the internal unit cm/s (shown in m/s) and the layer stores it in
        ' m/s: 25000 cm/s is stored as 250. The comparison is made in stored units, so both conversions must use the same units.
        ' Otherwise every edit would look like a change.
        If (m_str(c_str.GriSelRig).Vs <> UMis.ConvertiVelocita(c_stra_vester.NumValore, UMis.UnitaVelocita.CentimetroAlSecondo, UMis.UnitaVelocita.MetroAlSecondo)) Then
            ' The conversion is computed again rather than reused. It must keep the same source
            ' and target units as the test above, or the stored value would not equal the one
            ' compared.
            m_str(c_str.GriSelRig).Vs = UMis.ConvertiVelocita(c_stra_vester.NumValore, UMis.UnitaVelocita.CentimetroAlSecondo, UMis.UnitaVelocita.MetroAlSecondo)
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub

#End Region

#End Region

End Class
