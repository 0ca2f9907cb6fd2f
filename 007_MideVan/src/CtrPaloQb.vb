' Declares the designer half of a user control: the child controls it hosts, the event it raises
' and the private state it keeps. Dispose releases the designer's component container before the
' base control tears down its window and children. The child controls are declared WithEvents, so
' handler methods can bind to them with Handles clauses. Because the DefaultEvent attribute names
' ISDatoCambiato, double-clicking the control in the designer creates a handler for that event.
Imports IS_Risorse

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Partial Public Class CtrPaloQb
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block ensures the base Dispose still runs if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from the finalizer, so managed objects must
            ' not be touched. The components field stays Nothing when the designer created no
            ' component that needs the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base class releases the window handle and disposes the child controls, so they
            ' need no separate disposal here.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend scope lets other code in the same assembly reach these controls directly.
    ''' </summary>
    Friend WithEvents c_imlsem As System.Windows.Forms.ImageList
    Friend WithEvents c_wiz_liv As System.Windows.Forms.ComboBox
    Friend WithEvents c_wiz_usm As System.Windows.Forms.CheckBox
    Friend WithEvents c_webtab_des As System.Windows.Forms.TabPage
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents c_reldes_int As System.Windows.Forms.CheckBox
    Friend WithEvents c_tim As System.Windows.Forms.Timer
    Friend WithEvents c_pan1 As System.Windows.Forms.Panel
    Friend WithEvents c_wiz_ese As System.Windows.Forms.Button
    Friend WithEvents c_ese_con As System.Windows.Forms.Button
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents c_reldes_sel As System.Windows.Forms.RadioButton
    Friend WithEvents c_reldes_gen As System.Windows.Forms.RadioButton
    Friend WithEvents c_coesi_gb0 As System.Windows.Forms.GroupBox
    Friend WithEvents c_asseg_sem As System.Windows.Forms.Label
    Friend WithEvents c_vesic_sem As System.Windows.Forms.Label
    Friend WithEvents c_prspt_sem As System.Windows.Forms.Label
    Friend WithEvents c_prcpt_sem As System.Windows.Forms.Label
    Friend WithEvents c_berez_sem As System.Windows.Forms.Label
    Friend WithEvents c_coesi_sem As System.Windows.Forms.Label
    Friend WithEvents c_asgit_sem As System.Windows.Forms.Label
    Friend WithEvents c_rocci_sem As System.Windows.Forms.Label
    Friend WithEvents c_jalan_sem As System.Windows.Forms.Label
    Friend WithEvents c_reone_sem As System.Windows.Forms.Label
    Friend WithEvents c_asgit_nq_corfi As System.Windows.Forms.CheckBox
    Friend WithEvents c_asgit_nq_4 As System.Windows.Forms.RadioButton
    Friend WithEvents c_cutr As System.Windows.Forms.Button
    Friend WithEvents c_asseg_sdv As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_tab_avvit As System.Windows.Forms.TabPage
    Friend WithEvents c_avvit_sem As System.Windows.Forms.Label
    Friend WithEvents c_avvit_gb1 As System.Windows.Forms.GroupBox
    Friend WithEvents c_avvit_des As System.Windows.Forms.TextBox
    Friend WithEvents c_avvit_coe As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_avvit_tit As System.Windows.Forms.CheckBox
    Friend WithEvents c_avvit_lb2 As System.Windows.Forms.Label
    Friend WithEvents c_avvit_gb0 As System.Windows.Forms.GroupBox
    Friend WithEvents c_avvit_conc0 As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_avvit_lb1 As System.Windows.Forms.Label
    Friend WithEvents c_avvit_lb0 As System.Windows.Forms.Label
    Friend WithEvents c_avvit_mqb As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' This field uses the project's own CtrNumero control type instead of a standard Windows Forms
    ''' input control.
    ''' </summary>
    Friend WithEvents c_avvit_ncqcm As MideVan.CtrNumero
    Friend WithEvents c_prcpt_ts_4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_prcpt_ts_4_pst_n As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_prcpt_ts_4_pat_n As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_prcpt_ts_4_pst_c As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_prcpt_ts_4_pat_c As System.Windows.Forms.NumericUpDown

    ''' <summary>
    ''' The event's signature comes from the ISDatoCambiatoEventHandler delegate type.
    ''' </summary>
    Public Event ISDatoCambiato As ISDatoCambiatoEventHandler

    ''' <summary>
    ''' The flag starts as False, so events stay enabled until code sets it.
    ''' </summary>
    Private m_eventoff As Boolean '-> serve per disabilitare gli eventi
    ''' <summary>
    ''' These three references stay Nothing until they are assigned, so any code that reads them
    ''' earlier must handle Nothing.
    ''' </summary>
    Private m_mqb As GeoPaloInsMetQb
    Private m_dp As GeoDatiPalo
    Private m_oc As GeoPalo.OpzCalcolo  '-> opzioni di calcolo

End Class
