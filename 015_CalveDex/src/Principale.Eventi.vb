' Connects the main form's controls to program routines: diagram option checkboxes, menus, toolbar
' buttons, drawing-area commands and wizards all lead into a few shared methods. The field
' m_DisattivaEvento is a reentrancy guard used across these handlers. A handler raises it before
' it changes controls or redraws, and lowers it afterwards, so guarded handlers triggered by those
' changes return at once instead of redrawing again. Option changes go through CtrAggiornaOpzDis
' and then CtrDisegnaCad. Data changes from dialogs and wizards go through CtrAggiorna before
' CtrDisegnaCad. Interactive drawing and input commands are handed to the c_cmd_coda queue, whose
' Numero count also decides whether the undo menu items can be used.
Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Imports MideVan

Partial Public Class Principale
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Handles a numbered sub-option box (here c_od_mz0). Like every numbered box in this file, it
    ''' only redraws with CtrDisegnaCad(False) and never calls CtrAggiornaOpzDis. That call is made
    ''' only by the group-level boxes and the activate buttons, and those redraw with True instead.
    ''' </summary>
    Private Sub c_od_mz0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_mz0.CheckedChanged
        ' Returning when the guard is raised stops a Checked change made by code, or one made
        ' during a redraw already running, from starting a second nested redraw.
        If m_DisattivaEvento Then Exit Sub
        ' The guard is raised before drawing, so any guarded checkbox handler reached while
        ' CtrDisegnaCad runs will exit at its first line.
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        ' Lowering the flag has to be the last step; while it stays True, every guarded handler in
        ' the form ignores user input.
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The mz group has exactly two numbered sub-options, mz0 and mz1, and both handlers have the
    ''' same body.
    ''' </summary>
    Private Sub c_od_mz1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_mz1.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The activate button for the mz group does not test the guard, so it runs even during another
    ''' update. It raises the guard itself, then sets c_od_mz.Checked in code. Because the guard is
    ''' already raised, guarded handlers reached by that change exit at once, and the option update
    ''' and the redraw happen only once, here.
    ''' </summary>
    Private Sub c_od_mz_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_mz_att.Click
        m_DisattivaEvento = True
        ' The order is fixed: CtrAttivaOpzDiagrammi(False) runs first, then the group checkbox is
        ' set, then CtrAggiornaOpzDis runs with the new checkbox state in place, and only after
        ' that is the drawing rebuilt with True.
        CtrAttivaOpzDiagrammi(False)
        c_od_mz.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The group-level box for ty has seven numbered sub-options, c_od_ty0 through c_od_ty6, the
    ''' largest set in this file. It calls CtrAggiornaOpzDis and then CtrDisegnaCad(True), the same
    ''' pair used by the activate buttons.
    ''' </summary>
    Private Sub c_od_ty_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_ty.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The seven ty sub-option handlers differ only in the control they handle. A new sub-option
    ''' box needs a handler of the same shape, guard test included, so that it redraws without
    ''' nesting.
    ''' </summary>
    Private Sub c_od_ty0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_ty0.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_ty1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_ty1.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_ty2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_ty2.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_ty3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_ty3.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_ty4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_ty4.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_ty5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_ty5.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_ty6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_ty6.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Only c_od_ty is set directly here. Any change to the seven sub-option boxes is left to the
    ''' Ctr routines called around it.
    ''' </summary>
    Private Sub c_od_ty_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_ty_att.Click
        m_DisattivaEvento = True
        CtrAttivaOpzDiagrammi(False)
        c_od_ty.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The dy group has no numbered sub-options in this file, so only the group box and its
    ''' activate button react for it.
    ''' </summary>
    Private Sub c_od_dy_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dy.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Works like the other activate buttons: the guard is raised before c_od_dy.Checked is
    ''' assigned, so the change does not cause a second CtrAggiornaOpzDis and redraw.
    ''' </summary>
    Private Sub c_od_dy_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dy_att.Click
        m_DisattivaEvento = True
        CtrAttivaOpzDiagrammi(False)
        c_od_dy.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The tcr group box has three sub-options, tcr0 to tcr2. Checking or unchecking the box itself
    ''' runs the full option update, not just a redraw.
    ''' </summary>
    Private Sub c_od_tcr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tcr.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The tcr sub-options only redraw, using the False argument, and skip the option update.
    ''' </summary>
    Private Sub c_od_tcr0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tcr0.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_tcr1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tcr1.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_tcr2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tcr2.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The tcr activate button follows the same sequence as every activate button in this file:
    ''' guard, CtrAttivaOpzDiagrammi(False), check the group, update options, redraw with True,
    ''' release the guard.
    ''' </summary>
    Private Sub c_od_tcr_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tcr_att.Click
        m_DisattivaEvento = True
        CtrAttivaOpzDiagrammi(False)
        c_od_tcr.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The tgr group has only two sub-options, tgr0 and tgr1. Its group handler fires on both
    ''' checking and unchecking, because CheckedChanged does not tell the two apart.
    ''' </summary>
    Private Sub c_od_tgr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tgr.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Each tgr sub-option redraws with False. Adding a tgr2 box would need its own handler written
    ''' in this pattern.
    ''' </summary>
    Private Sub c_od_tgr0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tgr0.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_tgr1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tgr1.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The tgr activate button forces c_od_tgr to True even if it was already checked. Setting
    ''' Checked to the value it already has does not raise CheckedChanged in WinForms, and the guard
    ''' covers the case where it does change.
    ''' </summary>
    Private Sub c_od_tgr_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tgr_att.Click
        m_DisattivaEvento = True
        CtrAttivaOpzDiagrammi(False)
        c_od_tgr.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The tvr group has three sub-options. The group box is handled the same way as tcr: option
    ''' update first, then a redraw with True.
    ''' </summary>
    Private Sub c_od_tvr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tvr.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The tvr0 to tvr2 handlers redraw without touching the option update, so ticking them does
    ''' not call CtrAggiornaOpzDis.
    ''' </summary>
    Private Sub c_od_tvr0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tvr0.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_tvr1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tvr1.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_tvr2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tvr2.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The tvr activate button calls CtrAttivaOpzDiagrammi with False before anything else, exactly
    ''' as the other activate buttons do.
    ''' </summary>
    Private Sub c_od_tvr_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tvr_att.Click
        m_DisattivaEvento = True
        CtrAttivaOpzDiagrammi(False)
        c_od_tvr.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The tcf group box has three numbered sub-options, tcf0 to tcf2, and the same two-step
    ''' response of option update then redraw with True.
    ''' </summary>
    Private Sub c_od_tcf_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tcf.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' These are the tcf sub-option redraw handlers. Each one returns straight away when the guard
    ''' is raised, for example while an activate button is running.
    ''' </summary>
    Private Sub c_od_tcf0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tcf0.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_tcf1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tcf1.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_tcf2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tcf2.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The tcf activate button marks its own group box as checked while the guard is raised, then
    ''' rebuilds the options and the drawing once.
    ''' </summary>
    Private Sub c_od_tcf_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tcf_att.Click
        m_DisattivaEvento = True
        CtrAttivaOpzDiagrammi(False)
        c_od_tcf.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The tgf group has two sub-options, tgf0 and tgf1, matching the tgr group's size rather than
    ''' the three-box tcf group.
    ''' </summary>
    Private Sub c_od_tgf_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tgf.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The tgf sub-options redraw with False only, leaving the option state as CtrAggiornaOpzDis
    ''' last set it.
    ''' </summary>
    Private Sub c_od_tgf0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tgf0.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_tgf1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tgf1.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' This activate button is for the tgf group and has the same sequence as the others. Only the
    ''' checkbox set in the middle changes from group to group.
    ''' </summary>
    Private Sub c_od_tgf_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tgf_att.Click
        m_DisattivaEvento = True
        CtrAttivaOpzDiagrammi(False)
        c_od_tgf.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The tcq group box, with three sub-options tcq0 to tcq2, reruns CtrAggiornaOpzDis whenever
    ''' its checked state changes.
    ''' </summary>
    Private Sub c_od_tcq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tcq.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The tcq sub-option handlers redraw without the option update and use the False argument.
    ''' </summary>
    Private Sub c_od_tcq0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tcq0.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_tcq1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tcq1.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_tcq2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tcq2.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The tcq activate button always runs its full sequence, because it is a Click handler with no
    ''' guard test at its start.
    ''' </summary>
    Private Sub c_od_tcq_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tcq_att.Click
        m_DisattivaEvento = True
        CtrAttivaOpzDiagrammi(False)
        c_od_tcq.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The tgq group has two sub-options, like tgr and tgf. Changing the group box triggers the
    ''' option update and a redraw with True.
    ''' </summary>
    Private Sub c_od_tgq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tgq.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' tgq0 and tgq1 only request a redraw with False.
    ''' </summary>
    Private Sub c_od_tgq0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tgq0.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_tgq1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tgq1.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The tgq activate button sets c_od_tgq under the guard, then updates the options and redraws
    ''' once.
    ''' </summary>
    Private Sub c_od_tgq_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_tgq_att.Click
        m_DisattivaEvento = True
        CtrAttivaOpzDiagrammi(False)
        c_od_tgq.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The dcr group box has three sub-options. Its handler follows the group-level pattern: exit
    ''' when guarded, otherwise update the options and redraw with True.
    ''' </summary>
    Private Sub c_od_dcr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dcr.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' dcr0 to dcr2 each redraw with False under their own guard, so a redraw started here cannot
    ''' start another one through a checkbox change.
    ''' </summary>
    Private Sub c_od_dcr0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dcr0.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_dcr1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dcr1.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_dcr2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dcr2.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The dcr activate button uses CtrAttivaOpzDiagrammi(False), checks c_od_dcr, updates the
    ''' options and redraws, in that order.
    ''' </summary>
    Private Sub c_od_dcr_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dcr_att.Click
        m_DisattivaEvento = True
        CtrAttivaOpzDiagrammi(False)
        c_od_dcr.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The dcf group box has three numbered sub-options, dcf0 to dcf2, and runs the option update
    ''' before redrawing.
    ''' </summary>
    Private Sub c_od_dcf_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dcf.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' These are the dcf sub-option handlers. They use the plain redraw with False and no option
    ''' update.
    ''' </summary>
    Private Sub c_od_dcf0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dcf0.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_dcf1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dcf1.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_dcf2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dcf2.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The dcf activate button works the same way as the dcr one; only the group checkbox it sets
    ''' is different.
    ''' </summary>
    Private Sub c_od_dcf_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dcf_att.Click
        m_DisattivaEvento = True
        CtrAttivaOpzDiagrammi(False)
        c_od_dcf.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The dcq group box, with sub-options dcq0 to dcq2, triggers CtrAggiornaOpzDis and a redraw
    ''' with True when its state changes.
    ''' </summary>
    Private Sub c_od_dcq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dcq.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The three dcq sub-options only redraw, using False.
    ''' </summary>
    Private Sub c_od_dcq0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dcq0.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_dcq1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dcq1.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_dcq2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dcq2.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The dcq activate button ignores the current guard state, raises it, and ticks c_od_dcq in
    ''' code before the update and the redraw.
    ''' </summary>
    Private Sub c_od_dcq_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_dcq_att.Click
        m_DisattivaEvento = True
        CtrAttivaOpzDiagrammi(False)
        c_od_dcq.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The acr group box has three sub-options, acr0 to acr2. A change to the box itself runs the
    ''' full option update.
    ''' </summary>
    Private Sub c_od_acr_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_acr.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The acr sub-option handlers share one body: guard test, raise the guard, redraw with False,
    ''' lower the guard.
    ''' </summary>
    Private Sub c_od_acr0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_acr0.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_acr1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_acr1.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_acr2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_acr2.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The acr activate button sets c_od_acr while the guard is raised, so the group box's own
    ''' change does not cause a second redraw.
    ''' </summary>
    Private Sub c_od_acr_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_acr_att.Click
        m_DisattivaEvento = True
        CtrAttivaOpzDiagrammi(False)
        c_od_acr.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The acf group has three sub-options. Its box handler pairs CtrAggiornaOpzDis with a redraw
    ''' using True.
    ''' </summary>
    Private Sub c_od_acf_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_acf.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' acf0 to acf2 only redraw, with the False argument.
    ''' </summary>
    Private Sub c_od_acf0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_acf0.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_acf1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_acf1.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_acf2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_acf2.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The acf activate button uses the same ordered sequence as the other activate buttons. The
    ''' group checkbox has to be set before CtrAggiornaOpzDis runs.
    ''' </summary>
    Private Sub c_od_acf_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_acf_att.Click
        m_DisattivaEvento = True
        CtrAttivaOpzDiagrammi(False)
        c_od_acf.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' The acq group is the last option group here, with three sub-options acq0 to acq2. Its box
    ''' handler runs the option update and then redraws with True.
    ''' </summary>
    Private Sub c_od_acq_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_acq.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The acq sub-option handlers redraw with False and skip the option update.
    ''' </summary>
    Private Sub c_od_acq0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_acq0.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_acq1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_acq1.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    Private Sub c_od_acq2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_acq2.CheckedChanged
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' The acq activate button is the last activate button in the file and has the same guard,
    ''' enable, check, update and redraw steps as the others.
    ''' </summary>
    Private Sub c_od_acq_att_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_od_acq_att.Click
        m_DisattivaEvento = True
        CtrAttivaOpzDiagrammi(False)
        c_od_acq.Checked = True
        CtrAggiornaOpzDis()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub

    '================================================================================================
    '===============    CTR STRUMENTI
    Private Sub m_stru_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_stru.DropDownOpening
        ' Numero counts the commands in c_cmd_coda. The two undo items are checked again each time
        ' the menu opens, so with Numero = 0 both are disabled, and with 1 or more both are
        ' enabled.
        If c_cmd_coda.Numero > 0 Then
            m_stru_cmdannult.Enabled = True
            m_stru_cmdanntut.Enabled = True
        Else
            m_stru_cmdannult.Enabled = False
            m_stru_cmdanntut.Enabled = False
        End If
    End Sub

    '==========   FILE
    Private Sub m_file_nuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_file_nuovo.Click
        ' New, open and save also exist as the toolbar buttons c_tool_nuovo, c_tool_apri and
        ' c_tool_salva, which call the same Prog routines, so the menu and the toolbar behave the
        ' same.
        ProgNuovoFile()
    End Sub
    Private Sub m_file_apri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_file_apri.Click
        ProgApriFile()
    End Sub
    Private Sub m_file_salva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_file_salva.Click
        ProgSalvaFile()
    End Sub
    Private Sub m_file_salvacn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_file_salvacn.Click
        ProgSalvaFileConNome()
    End Sub
    Private Sub m_file_crearel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_file_crearel.Click
        ' Both report items call ProgSalvaRelazione. This one passes False and m_file_crearelcal
        ' passes True, and that flag is the only difference between them.
        ProgSalvaRelazione(False)
    End Sub
    Private Sub m_file_crearelcal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_file_crearelcal.Click
        ProgSalvaRelazione(True)
    End Sub

    ''' <summary>
    ''' Exit goes through the form's normal Close path and does not end the program directly.
    ''' </summary>
    Private Sub m_file_esci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_file_esci.Click
        ' OnClosing asks through ProgEsciFile.
        Me.Close()
    End Sub

    '==========  OPZIONI
    Private Sub m_stru_opz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_opz.Click
        ' Both options items simply delegate to their Prog routines and change nothing on the form
        ' here.
        ProgOpzioni()
    End Sub
    Private Sub m_stru_opzrel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_opzrel.Click
        ProgOpzioniRelazione()
    End Sub



    '      INFORMAZIONI
    Private Sub m_info_manu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_info_manu.Click
        ' Opens the manual with the same g_dp.ApriManualePDF call that the c_tool_info toolbar
        ' button uses.
        g_dp.ApriManualePDF()
    End Sub
    Private Sub m_info_cont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_info_cont.Click
        Dim s As String
        ' This string is the caption passed to ApriInformazioni, with the form given as owner.
        s = "Calcolo di travi in C.A.P."
        g_dp.ApriInformazioni(s, Me)
    End Sub
    Private Sub m_info_ifas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_info_ifas.Click
        ' Passes c_salvafile and a delegate to g_db.file_salva built with AddressOf, which gives
        ' ApriInvioEMailPerAssistenza a callback it can invoke to save through g_db.
        g_dp.ApriInvioEMailPerAssistenza(Me, c_salvafile, AddressOf g_db.file_salva)
    End Sub

    '=======================  CtrAreaGrafica
    Private Sub c_cmcad_ott_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_ott.Click
        ' The drawing-area command buttons test the guard but do not raise it. They only create a
        ' command object around c_cad and hand it to c_cmd_coda.Avvia, leaving the queue to run
        ' it.
        If m_DisattivaEvento Then Exit Sub
        c_cmd_coda.Avvia(New AppComandiStandard.CadOttimizza(c_cad))
    End Sub
    ''' <summary>
    ''' Unlike the other drawing-area buttons, this one queues nothing. It redraws with False inside
    ''' the guard and clears the status text.
    ''' </summary>
    Private Sub c_cmcad_rid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_rid.Click
        If m_DisattivaEvento Then Exit Sub
        m_DisattivaEvento = True
        CtrDisegnaCad(False)
        c_status_txt.Text = String.Empty
        m_DisattivaEvento = False
    End Sub

    ''' <summary>
    ''' Zoom in, zoom out and pan each create a new command object on every click and pass it the
    ''' same c_cad.
    ''' </summary>
    Private Sub c_cmcad_zoomin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_zoomin.Click
        If m_DisattivaEvento Then Exit Sub
        c_cmd_coda.Avvia(New AppComandiStandard.CadZoomIn(c_cad))
    End Sub
    Private Sub c_cmcad_zoomout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_zoomout.Click
        If m_DisattivaEvento Then Exit Sub
        c_cmd_coda.Avvia(New AppComandiStandard.CadZoomOut(c_cad))
    End Sub
    Private Sub c_cmcad_tra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_cmcad_tra.Click
        If m_DisattivaEvento Then Exit Sub
        c_cmd_coda.Avvia(New AppComandiStandard.CadPan(c_cad))
    End Sub

    '=======================  CtrComandi
    Private Sub m_stru_cmdannult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_cmdannult.Click
        ' The Numero test is needed even though the menu item is disabled when the queue is empty.
        ' The Esc key handler calls this method directly and so bypasses the menu's enabled state.
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.ChiudiOAnnulla(True)
    End Sub
    Private Sub m_stru_cmdanntut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_stru_cmdanntut.Click
        ' Uses the same empty-queue check as the undo-last item, but calls AnnullaTutto(True)
        ' instead of ChiudiOAnnulla(True).
        If c_cmd_coda.Numero > 0 Then c_cmd_coda.AnnullaTutto(True)
    End Sub

    '=======================  CtrToolBar
    Private Sub c_tool_inp_txt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles c_tool_inp_txt.KeyDown
        If m_DisattivaEvento Then Exit Sub
        ' Each key-down in the input box is passed to the queue along with the box's current text,
        ' unless the guard is raised.
        c_cmd_coda.DatiKeyDown(sender, e, c_tool_inp_txt.Text)
    End Sub
    Private Sub c_tool_inp_txt_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles c_tool_inp_txt.KeyPress
        If m_DisattivaEvento Then Exit Sub
        ' Asc of the typed character is 27 for the Escape key. The undo-last handler is reused,
        ' and the KeyPressEventArgs is passed as its EventArgs, which is allowed because
        ' KeyPressEventArgs derives from EventArgs.
        If Asc(e.KeyChar) = 27 Then m_stru_cmdannult_Click(sender, e)
    End Sub
    Private Sub c_tool_nuovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_nuovo.Click
        ProgNuovoFile()
    End Sub
    Private Sub c_tool_apri_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_apri.Click
        ProgApriFile()
    End Sub
    Private Sub c_tool_salva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_salva.Click
        ProgSalvaFile()
    End Sub

    Private Sub c_tool_info_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_info.Click
        g_dp.ApriManualePDF()
    End Sub

    '===========================  DATI FINESTRE
    '       FINESTRA SEZIONE
    Private Sub m_fin_sez_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_fin_sez.Click
        ' Each window menu item forwards to the matching toolbar handler, so the menu and the
        ' toolbar share one code path for each window.
        c_tool_sez_Click(sender, e)
    End Sub
    Private Sub c_tool_sez_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_sez.Click
        OFApriSezioni()
    End Sub
    '       FINESTRA CONCI
    Private Sub m_fin_con_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_fin_con.Click
        c_tool_con_Click(sender, e)
    End Sub
    Private Sub c_tool_con_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_con.Click
        OFApriConci()
    End Sub
    '       FINESTRA MODULO DI CALCOLO
    Private Sub m_fin_mca_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_fin_mca.Click
        c_tool_mca_Click(sender, e)
    End Sub
    Private Sub c_tool_mca_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_mca.Click
        OFApriModuloCalcolo()
    End Sub
    '       FINESTRA CASI DI CARICO
    Private Sub m_fin_cas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_fin_cas.Click
        c_tool_cas_Click(sender, e)
    End Sub
    Private Sub c_tool_cas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_cas.Click
        OFApriCasiCarico()
    End Sub
    '       FINESTRA MATERIALI
    Private Sub c_tool_mat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_mat.Click
        ' The materials dialog is shown modally with the form as owner and is disposed explicitly,
        ' because a form shown with ShowDialog is hidden, not disposed, when it closes.
        Dim w As New DlgNormaN08
        w.ShowDialog(Me)
        w.Dispose()

        ' This refresh runs whatever the dialog returned, unlike the wizards below, which refresh
        ' only on OK. CtrAggiorna runs before the redraw with False.
        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(False)
        m_DisattivaEvento = False
    End Sub

    '       FINESTRA CAVI
    Private Sub m_fin_cav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_fin_cav.Click
        c_tool_cav_Click(sender, e)
    End Sub
    Private Sub c_tool_cav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_cav.Click
        OFApriCavi()
    End Sub
    '       FINESTRA FERRI
    Private Sub m_fin_fer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_fin_fer.Click
        c_tool_fer_Click(sender, e)
    End Sub
    Private Sub c_tool_fer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_fer.Click
        OFApriFerri()
    End Sub
    '===========================  MACRO
    '       WIZARD DOPPIAPENDENZA
    Private Sub m_macro_wizdp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_macro_wizdp.Click
        c_tool_wizdp_Click(sender, e)
    End Sub
    Private Sub c_tool_wizdp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_wizdp.Click
        ' The wizard's result decides whether anything is refreshed. Only DialogResult.OK leads to
        ' CtrAggiorna and a redraw with True; Cancel or closing the window leaves the form as it
        ' was.
        Dim w As New WizDoppiaPendenza

        If w.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If

    End Sub
    '       WIZARD IMPORTAZIONI DXF
    Private Sub m_macro_wizdxf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_macro_wizdxf.Click
        c_tool_wizdxf_Click(sender, e)
    End Sub
    Private Sub c_tool_wizdxf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_wizdxf.Click
        ' The DXF import wizard uses the same pattern: refresh under the guard only when the
        ' wizard returns OK.
        Dim w As New WizImportaDxf

        If w.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            m_DisattivaEvento = True
            CtrAggiorna()
            CtrDisegnaCad(True)
            m_DisattivaEvento = False
        End If

    End Sub
    '       WIZARD STEP DEFAULT
    Private Sub m_macro_wizstep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_macro_wizstep.Click
        c_tool_wizstep_Click(sender, e)
    End Sub
    Private Sub c_tool_wizstep_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_wizstep.Click
        ' Asks Yes/No first. Answering No leaves before any data or control is changed.
        If MessageBox.Show("Inserire gli Step di default?", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

        ' Pino.ProponiStep runs first, then the two azzera routines on g_db, in that order, and
        ' only after that is any control refreshed.
        Pino.ProponiStep()
        g_db.azzera_database_sollecitazioni()
        g_db.azzera_database_verifiche()

        m_DisattivaEvento = True
        ' m_pstep is reset to 0 and c_vis_s shows the range from step 0 to the last step; with
        ' sp2_numero = 4 the call receives 0 and 3. Both are set while the guard is raised, so any
        ' guarded handler reached by the change exits.
        m_pstep = 0
        c_vis_s.Text = WinCtr.stringa_da_step(g_db, 0, g_db.sp2_numero - 1)
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    '       WIZARD CONDIZIONI DI CARICO DEFAULT
    Private Sub m_macro_wizcond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_macro_wizcond.Click
        c_tool_wizcond_Click(sender, e)
    End Sub
    Private Sub c_tool_wizcond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_wizcond.Click
        If MessageBox.Show("Inserire le condizioni di carico di default?", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

        ' Follows the steps wizard, but also calls g_db.cd3_livelli_carichi after the two azzera
        ' routines. It leaves m_pstep and c_vis_s untouched.
        Pino.ProponiCondizioni()
        g_db.azzera_database_sollecitazioni()
        g_db.azzera_database_verifiche()
        g_db.cd3_livelli_carichi()

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False
    End Sub
    '       WIZARD CASI DI CARICO DEFAULT
    Private Sub m_macro_wizcasi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_macro_wizcasi.Click
        c_tool_wizcasi_Click(sender, e)
    End Sub
    Private Sub c_tool_wizcasi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_tool_wizcasi.Click
        If MessageBox.Show("Inserire i casi di carico di default?", g_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub

        ' The load cases wizard has the same confirm, propose, clear and refresh sequence, without
        ' the cd3 call and without the step reset.
        Pino.ProponiCasiCarico()
        g_db.azzera_database_sollecitazioni()
        g_db.azzera_database_verifiche()

        m_DisattivaEvento = True
        CtrAggiorna()
        CtrDisegnaCad(True)
        m_DisattivaEvento = False

    End Sub

End Class
