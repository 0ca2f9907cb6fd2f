' Ties the child controls of this user control to the rows held in m_str, so that every field edit
' lands on the row currently selected in the c_str grid. Each per-field handler returns early
' while m_eventoff is set, when m_str is missing, or when no row is selected. On a real change it
' writes the value and then calls CtrDisegna(False), CtrCreaRelazioneWebCtr and
' SegnalaDatoCambiato, in that order. Button handlers for the c_str and c_fal grids first change
' m_str, then raise m_eventoff around CtrAggiorna and the reselection so the refresh cannot echo
' back into m_str, recompute which buttons are enabled, and finally call CtrDisegna(False) and
' CtrCreaRelazioneWebCtr. The embedded browser is locked against navigation and drops once a
' document has loaded.
Partial Public Class CtrCtlStratigrafia
    Inherits System.Windows.Forms.UserControl

#Region "Dichiarazioni Eventi"

    ''' <summary>
    ''' Same shape as System.EventHandler: a sender and a plain EventArgs carrying no extra data.
    ''' </summary>
    Public Delegate Sub ISDatoCambiatoEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' The Serializable attribute only matters to serializers that check it; the members keep the
    ''' default underlying values, Selezione = 0 and Modifica = 1.
    ''' </summary>
    <Serializable()>
    Public Enum Modalita
        Selezione
        Modifica
    End Enum

#End Region


#Region "Eventi Ctr Terzi"
    ''' <summary>
    ''' Checking the _def box enables c_stra_drter, and unchecking disables it. DrDef on the
    ''' selected row is written only when it differs, so setting the same state again neither
    ''' redraws nor signals a change.
    ''' </summary>
    Private Sub c_stra_drter_def_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_stra_drter_def.CheckedChanged
        ' The refresh code further down sets m_eventoff while it loads a row into these controls;
        ' returning here keeps that programmatic load from being written back into m_str as if the
        ' user had typed it.
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        Dim irig As Integer = c_str.GriSelRig
        ' GriSelRig is negative when no row is selected; without this guard m_str would be indexed
        ' with -1.
        If irig < 0 Then Return

        c_stra_drter.Enabled = c_stra_drter_def.Checked

        If m_str(irig).DrDef <> c_stra_drter_def.Checked Then
            m_str(irig).DrDef = c_stra_drter_def.Checked
            ' The order is the same after every field edit: drawing first, then
            ' CtrCreaRelazioneWebCtr, and SegnalaDatoCambiato last, once both have run on the new
            ' value.
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Veto step that runs before a value is accepted: anything outside 0..100 inclusive is refused
    ''' through ConsentiModifica, so 100 passes while 101 or -1 is rejected. The d50, wl and wp
    ''' fields refuse only negatives.
    ''' </summary>
    Private Sub c_stra_drter_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_drter.ISNumTextChanging
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        If e.ValoreNuovo < 0 OrElse e.ValoreNuovo > 100 Then
            e.ConsentiModifica = False
        End If
    End Sub
    ''' <summary>
    ''' Runs once the value has been accepted; comparing with Dr skips the write, redraw and signal
    ''' when the control reports the value already stored.
    ''' </summary>
    Private Sub c_stra_drter_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_stra_drter.ISNumTextChanged
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        If m_str(irig).Dr <> c_stra_drter.NumValore Then
            m_str(irig).Dr = c_stra_drter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as the Dr pair, applied to D50Def and the Enabled state of c_stra_d50ter.
    ''' </summary>
    Private Sub c_stra_d50ter_def_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_stra_d50ter_def.CheckedChanged
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        c_stra_d50ter.Enabled = c_stra_d50ter_def.Checked

        If m_str(irig).D50Def <> c_stra_d50ter_def.Checked Then
            m_str(irig).D50Def = c_stra_d50ter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Only negatives are refused here, so there is no upper bound, and 0 is accepted.
    ''' </summary>
    Private Sub c_stra_d50ter_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_d50ter.ISNumTextChanging
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    Private Sub c_stra_d50ter_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_stra_d50ter.ISNumTextChanged
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        If m_str(irig).D50 <> c_stra_d50ter.NumValore Then
            m_str(irig).D50 = c_stra_d50ter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern again, for WlDef and c_stra_wlter.
    ''' </summary>
    Private Sub c_stra_wlter_def_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_stra_wlter_def.CheckedChanged
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        c_stra_wlter.Enabled = c_stra_wlter_def.Checked

        If m_str(irig).WlDef <> c_stra_wlter_def.Checked Then
            m_str(irig).WlDef = c_stra_wlter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Lower bound only: -0.1 is refused, while 0 and any positive value pass.
    ''' </summary>
    Private Sub c_stra_wlter_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_wlter.ISNumTextChanging
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    Private Sub c_stra_wlter_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_stra_wlter.ISNumTextChanged
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        If m_str(irig).Wl <> c_stra_wlter.NumValore Then
            m_str(irig).Wl = c_stra_wlter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern for WpDef and c_stra_wpter.
    ''' </summary>
    Private Sub c_stra_wpter_def_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_stra_wpter_def.CheckedChanged
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        c_stra_wpter.Enabled = c_stra_wpter_def.Checked

        If m_str(irig).WpDef <> c_stra_wpter_def.Checked Then
            m_str(irig).WpDef = c_stra_wpter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' As with d50 and wl, only negatives are vetoed.
    ''' </summary>
    Private Sub c_stra_wpter_ISNumTextChanging(ByVal sender As System.Object, ByVal e As MideVan.CtrNumero.ISNumTextChangingEventArgs) Handles c_stra_wpter.ISNumTextChanging
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        If e.ValoreNuovo < 0 Then
            e.ConsentiModifica = False
        End If
    End Sub
    Private Sub c_stra_wpter_ISNumTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_stra_wpter.ISNumTextChanged
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        If m_str(irig).Wp <> c_stra_wpter.NumValore Then
            m_str(irig).Wp = c_stra_wpter.NumValore
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Here the _def box governs two option controls at once; both c_stra_liqter_si and
    ''' c_stra_liqter_no follow its Checked state.
    ''' </summary>
    Private Sub c_stra_liqter_def_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_stra_liqter_def.CheckedChanged
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        c_stra_liqter_si.Enabled = c_stra_liqter_def.Checked
        c_stra_liqter_no.Enabled = c_stra_liqter_def.Checked

        If m_str(irig).LiquefDef <> c_stra_liqter_def.Checked Then
            m_str(irig).LiquefDef = c_stra_liqter_def.Checked
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Unchecking one option also raises CheckedChanged on it, so only the box that becomes checked
    ''' acts. The si box sets Liquef to True, its twin sets it to False, and each writes only when
    ''' Liquef actually flips.
    ''' </summary>
    Private Sub c_stra_liqter_si_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_stra_liqter_si.CheckedChanged
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        ' This test comes before the row lookup, so a deselection returns without touching m_str.
        If Not c_stra_liqter_si.Checked Then Return

        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        If Not m_str(irig).Liquef Then
            m_str(irig).Liquef = True
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the si handler: it acts only when this box turns checked and Liquef is currently
    ''' True.
    ''' </summary>
    Private Sub c_stra_liqter_no_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_stra_liqter_no.CheckedChanged
        If m_eventoff Then Return
        If m_str Is Nothing Then Return
        If Not c_stra_liqter_no.Checked Then Return

        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        If m_str(irig).Liquef Then
            m_str(irig).Liquef = False
            CtrDisegna(False)
            CtrCreaRelazioneWebCtr()
            SegnalaDatoCambiato()
        End If
    End Sub


#End Region

#Region "Eventi Ctr Strati"
    ''' <summary>
    ''' Appends a row through StrAggiungi and selects it at index StrNumero - 1. With 4 rows after
    ''' the append, row 3 is selected, giu is disabled, and su is enabled only when the new row is
    ''' not the only one.
    ''' </summary>
    Private Sub c_str_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_str_agg.Click
        If m_str Is Nothing Then Return 'O non dovrebbe mai capitare...

        m_str.StrAggiungi()

        ' Until m_eventoff is cleared, control updates made by CtrAggiorna, GriAttivaRiga and
        ' CtrAggiornaStrato hit the early returns of the field handlers above, so loading the
        ' selection writes nothing into m_str.
        m_eventoff = True
        CtrAggiorna()

        c_str.GriAttivaRiga(m_str.StrNumero - 1)
        c_str_eli.Enabled = True
        c_str_ins.Enabled = True
        c_str_su.Enabled = c_str.GriSelRig > 0
        c_str_giu.Enabled = False
        c_str_svu.Enabled = True

        ' Called after the new row is activated, so it works on the final selection rather than
        ' the old one.
        CtrAggiornaStrato()

        m_eventoff = False


        ' Runs only after m_eventoff is reset, once the grid and fields already show the new
        ' state.
        CtrDisegna(False)

        CtrCreaRelazioneWebCtr()
    End Sub
    ''' <summary>
    ''' Deletes the selected row and keeps the selection at the same index if a row still exists
    ''' there, otherwise on the new last row. Deleting index 2 of 3 rows leaves 2 rows, and since 2
    ''' &gt; 1, row 1 is selected; deleting the only row leaves nothing selected.
    ''' </summary>
    Private Sub c_str_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_str_eli.Click
        If m_str Is Nothing Then Return 'O non dovrebbe mai capitare...

        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        m_str.StrElimina(irig)

        m_eventoff = True
        CtrAggiorna()
        If irig >= 0 AndAlso irig <= c_str.GriNumRig - 1 Then
            c_str.GriAttivaRiga(irig)
        ElseIf c_str.GriNumRig > 0 Then
            c_str.GriAttivaRiga(c_str.GriNumRig - 1)
        End If

        ' States are read back from the grid after reloading: eli and ins need a selection, su
        ' needs one above index 0, giu needs one before the last index, and svu needs any row.
        c_str_eli.Enabled = c_str.GriSelRig >= 0
        c_str_ins.Enabled = c_str.GriSelRig >= 0
        c_str_su.Enabled = c_str.GriSelRig > 0
        c_str_giu.Enabled = c_str.GriSelRig >= 0 AndAlso c_str.GriSelRig < c_str.GriNumRig - 1
        c_str_svu.Enabled = c_str.GriNumRig > 0

        CtrAggiornaStrato()

        m_eventoff = False

        CtrDisegna(False)

        CtrCreaRelazioneWebCtr()

    End Sub
    ''' <summary>
    ''' Passes StrInserisci the selected index and a Clone of that row, then reselects the same
    ''' index irig after the grid reload.
    ''' </summary>
    Private Sub c_str_ins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_str_ins.Click
        If m_str Is Nothing Then Return 'O non dovrebbe mai capitare...

        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return

        m_str.StrInserisci(irig, m_str(irig).Clone())

        m_eventoff = True
        CtrAggiorna()
        c_str.GriAttivaRiga(irig)

        c_str_eli.Enabled = c_str.GriSelRig >= 0
        c_str_ins.Enabled = c_str.GriSelRig >= 0
        c_str_su.Enabled = c_str.GriSelRig > 0
        c_str_giu.Enabled = c_str.GriSelRig >= 0 AndAlso c_str.GriSelRig < c_str.GriNumRig - 1
        c_str_svu.Enabled = c_str.GriNumRig > 0

        CtrAggiornaStrato()

        m_eventoff = False

        CtrDisegna(False)

        CtrCreaRelazioneWebCtr()

    End Sub
    ''' <summary>
    ''' The &lt;= 0 test also rejects row 0, which cannot move up. After StrSpostaSu the selection
    ''' follows the row to irig - 1, so moving row 3 leaves row 2 selected.
    ''' </summary>
    Private Sub c_str_su_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_str_su.Click
        If m_str Is Nothing Then Return 'O non dovrebbe mai capitare...

        Dim irig As Integer = c_str.GriSelRig
        If irig <= 0 Then Return

        m_str.StrSpostaSu(irig)

        m_eventoff = True
        CtrAggiorna()
        c_str.GriAttivaRiga(irig - 1)
        c_str_eli.Enabled = c_str.GriSelRig >= 0
        c_str_ins.Enabled = c_str.GriSelRig >= 0
        c_str_su.Enabled = c_str.GriSelRig > 0
        c_str_giu.Enabled = c_str.GriSelRig >= 0 AndAlso c_str.GriSelRig < c_str.GriNumRig - 1
        c_str_svu.Enabled = c_str.GriNumRig > 0

        CtrAggiornaStrato()

        m_eventoff = False

        CtrDisegna(False)

        CtrCreaRelazioneWebCtr()

    End Sub
    ''' <summary>
    ''' Both guards are needed: with no selection or on the last row there is nothing to move down.
    ''' With 5 rows, index 4 returns at once, while index 3 moves to 4 and stays selected there.
    ''' </summary>
    Private Sub c_str_giu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_str_giu.Click
        If m_str Is Nothing Then Return 'O non dovrebbe mai capitare...

        Dim irig As Integer = c_str.GriSelRig
        If irig < 0 Then Return
        If irig >= m_str.StrNumero - 1 Then Return

        m_str.StrSpostaGiu(irig)

        m_eventoff = True
        CtrAggiorna()
        c_str.GriAttivaRiga(irig + 1)
        c_str_eli.Enabled = c_str.GriSelRig >= 0
        c_str_ins.Enabled = c_str.GriSelRig >= 0
        c_str_su.Enabled = c_str.GriSelRig > 0
        c_str_giu.Enabled = c_str.GriSelRig >= 0 AndAlso c_str.GriSelRig < c_str.GriNumRig - 1
        c_str_svu.Enabled = c_str.GriNumRig > 0

        CtrAggiornaStrato()

        m_eventoff = False

        CtrDisegna(False)

        CtrCreaRelazioneWebCtr()

    End Sub
    ''' <summary>
    ''' After StrSvuota, all five row buttons are disabled directly without reading the grid, and
    ''' CtrAggiornaStrato still runs while m_eventoff is set.
    ''' </summary>
    Private Sub c_str_svu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_str_svu.Click
        If m_str Is Nothing Then Return 'O non dovrebbe mai capitare...

        m_str.StrSvuota()

        m_eventoff = True
        CtrAggiorna()
        c_str_eli.Enabled = False
        c_str_ins.Enabled = False
        c_str_su.Enabled = False
        c_str_giu.Enabled = False
        c_str_svu.Enabled = False

        CtrAggiornaStrato()

        m_eventoff = False


        CtrDisegna(False)

        CtrCreaRelazioneWebCtr()
    End Sub
#End Region

#Region "Eventi Ctr Falda"

    ''' <summary>
    ''' The c_fal grid follows the c_str pattern with only add, delete and empty, and makes no
    ''' CtrAggiornaStrato call. The new row is selected at FalNumero - 1.
    ''' </summary>
    Private Sub c_fal_agg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_fal_agg.Click
        If m_str Is Nothing Then Return 'O non dovrebbe mai capitare...

        m_str.FalAggiungi()

        m_eventoff = True
        CtrAggiorna()
        c_fal.GriAttivaRiga(m_str.FalNumero - 1)
        c_fal_eli.Enabled = True
        c_fal_svu.Enabled = True

        m_eventoff = False


        CtrDisegna(False)

        CtrCreaRelazioneWebCtr()
    End Sub
    ''' <summary>
    ''' Same reselection rule as row deletion in c_str: stay at irig if that row still exists,
    ''' otherwise move to the new last row.
    ''' </summary>
    Private Sub c_fal_eli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_fal_eli.Click
        If m_str Is Nothing Then Return 'O non dovrebbe mai capitare...

        Dim irig As Integer = c_fal.GriSelRig
        If irig < 0 Then Return

        m_str.FalElimina(irig)

        m_eventoff = True
        CtrAggiorna()
        ' With 2 rows left after deleting index 2, 2 > 1, so the branch below selects row 1.
        If irig >= 0 AndAlso irig <= c_fal.GriNumRig - 1 Then
            c_fal.GriAttivaRiga(irig)
        ElseIf c_fal.GriNumRig > 0 Then
            c_fal.GriAttivaRiga(c_fal.GriNumRig - 1)
        End If

        c_fal_eli.Enabled = c_fal.GriSelRig >= 0
        c_fal_svu.Enabled = c_fal.GriNumRig > 0

        m_eventoff = False


        CtrDisegna(False)

        CtrCreaRelazioneWebCtr()

    End Sub
    ''' <summary>
    ''' Empties the collection through FalSvuota and disables both c_fal buttons, since nothing is
    ''' left to delete or empty.
    ''' </summary>
    Private Sub c_fal_svu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_fal_svu.Click
        If m_str Is Nothing Then Return 'O non dovrebbe mai capitare...

        m_str.FalSvuota()

        m_eventoff = True
        CtrAggiorna()
        c_fal_eli.Enabled = False
        c_fal_svu.Enabled = False


        m_eventoff = False

        CtrDisegna(False)

        CtrCreaRelazioneWebCtr()
    End Sub
#End Region

#Region "Eventi WebCtr"
    ''' <summary>
    ''' Fires after each document load; from then on the browser refuses further navigation and
    ''' drag-and-drop, so clicking links or dropping files onto it no longer replaces the shown
    ''' content.
    ''' </summary>
    Private Sub c_web_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        c_web.AllowNavigation = False
        c_web.AllowWebBrowserDrop = False
    End Sub
#End Region

End Class
