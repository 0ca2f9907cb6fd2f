' Declares the designer-maintained half of a Windows Forms user control: child-control fields,
' disposal of designer components, a public ISDatoCambiato event and three private state fields.
' The DefaultEvent attribute makes ISDatoCambiato the event the Forms designer picks by default,
' for example when a developer double-clicks the control. Most fields are declared as pairs: a
' CheckBox with a "_def" suffix next to a MideVan.CtrNumero with the same name stem. Several
' Panels and two TabPages are also declared.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Partial Public Class CtrCtlStratigrafia
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Dispose still runs even if disposing the component
        ' container throws.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True), not
            ' during finalization. It can be Nothing when the designer added no non-visual
            ' components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base UserControl releases the window handle and disposes its child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets handlers in the other part of this partial class attach with Handles
    ''' clauses, and lets code in the same assembly reach these controls.
    ''' </summary>
    Friend WithEvents c_stra_modeuter_def As System.Windows.Forms.CheckBox
    Friend WithEvents c_stra_modeuter As MideVan.CtrNumero
    Friend WithEvents c_stra_conu1ter_def As System.Windows.Forms.CheckBox
    Friend WithEvents c_stra_conu1ter As MideVan.CtrNumero
    Friend WithEvents c_stra_modg1ter_def As System.Windows.Forms.CheckBox
    Friend WithEvents c_stra_modg1ter As MideVan.CtrNumero
    Friend WithEvents c_stra_mode1ter_def As System.Windows.Forms.CheckBox
    Friend WithEvents c_stra_mode1ter As MideVan.CtrNumero
    Friend WithEvents c_iml_tabter As System.Windows.Forms.ImageList
    Friend WithEvents c_stra_rqdter_def As System.Windows.Forms.CheckBox
    Friend WithEvents c_stra_rqdter As MideVan.CtrNumero
    Friend WithEvents c_pan_ter2 As System.Windows.Forms.Panel
    Friend WithEvents c_pan_ter1 As System.Windows.Forms.Panel
    Friend WithEvents c_pan_ter0 As System.Windows.Forms.Panel
    Friend WithEvents c_pan_ter4 As System.Windows.Forms.Panel
    Friend WithEvents c_pan_ter3 As System.Windows.Forms.Panel
    Friend WithEvents c_pan_ter5 As System.Windows.Forms.Panel
    Friend WithEvents c_stra_liqter_def As System.Windows.Forms.CheckBox
    Friend WithEvents c_stra_liqter_no As System.Windows.Forms.RadioButton
    Friend WithEvents c_stra_liqter_si As System.Windows.Forms.RadioButton
    Friend WithEvents c_tabter2 As System.Windows.Forms.TabPage
    Friend WithEvents c_panter6 As System.Windows.Forms.Panel
    Friend WithEvents c_stra_vester As MideVan.CtrNumero
    Friend WithEvents c_stra_vester_def As System.Windows.Forms.CheckBox
    Friend WithEvents c_ctu_lbl As System.Windows.Forms.Label
    Friend WithEvents c_ctu As MideVan.CtrNumero
    Friend WithEvents c_pfd_lbl As System.Windows.Forms.Label
    Friend WithEvents c_pfd As MideVan.CtrNumero
    Friend WithEvents c_str_ins As System.Windows.Forms.Button
    Friend WithEvents c_str_giu As System.Windows.Forms.Button
    Friend WithEvents c_str_su As System.Windows.Forms.Button
    Friend WithEvents c_tabter4 As System.Windows.Forms.TabPage
    Friend WithEvents c_pan_ter7 As System.Windows.Forms.Panel
    Friend WithEvents c_pan_ter6 As System.Windows.Forms.Panel
    Friend WithEvents c_stra_wpter_def As System.Windows.Forms.CheckBox
    Friend WithEvents c_stra_wlter_def As System.Windows.Forms.CheckBox
    Friend WithEvents c_stra_wpter As MideVan.CtrNumero
    Friend WithEvents c_stra_wlter As MideVan.CtrNumero
    Friend WithEvents c_stra_d50ter_def As System.Windows.Forms.CheckBox
    Friend WithEvents c_stra_d50ter As MideVan.CtrNumero
    Friend WithEvents c_stra_drter_def As System.Windows.Forms.CheckBox
    Friend WithEvents c_stra_drter As MideVan.CtrNumero
    Friend WithEvents c_ctl_lbl As System.Windows.Forms.Label
    Friend WithEvents c_ctl As MideVan.CtrNumero

#Region "Evento Dato Cambiato Renamed"

    ''' <summary>
    ''' Raising this event is left to the rest of the partial class. The delegate type fixes the
    ''' signature that handlers must match.
    ''' </summary>
    Public Event ISDatoCambiato As ISDatoCambiatoEventHandler

#End Region

    Private m_eventoff As Boolean


    Private m_mut As Modalita
    Private m_str As CtlStratigrafia

End Class
