' Declares one part of a Windows Forms window class: fields for its labels, check boxes, numeric
' inputs, combo box, menu items, group box and tab page, plus one private DBIperFond field. The
' controls are Friend and WithEvents, so any code in the assembly can reach them, and handlers
' elsewhere in the class can bind to their events with Handles clauses.
Imports MideVan.ProGeo, MideVan.Strm
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class IperFondForm
    Inherits System.Windows.Forms.Form

    'Requisito del Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Typed as MideVan.CtrNumero, not a standard Windows Forms control, so its events and
    ''' properties come from that type.
    ''' </summary>
    Friend WithEvents c_cal_rs_baac As MideVan.CtrNumero
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents c_cal_rs_kpp As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_cal_rs_kap As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_cal_cp_trsl As System.Windows.Forms.CheckBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents c_cas_sol_pm As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents c_cas_sol_equupl As System.Windows.Forms.CheckBox
    Friend WithEvents c_cas_sol_equrib As System.Windows.Forms.CheckBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents c_cas_tepp As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Because it is WithEvents, assigning a new item moves every Handles-bound handler from the
    ''' old item to the new one.
    ''' </summary>
    Friend WithEvents c_menu_file_saltut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_cal_inctery As MideVan.CtrNumero
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents c_menu_imp_opzrel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_menu_imp_opzdol3d As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModificaCasiDiCalcoloToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_tabcas3_equ As System.Windows.Forms.TabPage
    Friend WithEvents c_cas_equ_equ As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_cas_equ_upl As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_cas_equ_usa As System.Windows.Forms.CheckBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label

    ''' <summary>
    ''' Private and not WithEvents, so only this class can use it and no Handles clause can bind to
    ''' its events.
    ''' </summary>
    Private m_db As MideVan.ProGeo.DBIperFond

End Class
