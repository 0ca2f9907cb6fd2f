' Holds the designer-managed side of a Windows Forms window. Its controls are kept as Friend
' WithEvents fields so that methods with Handles clauses can bind to their events: split
' containers, two MideVan.CtrMiniCad views, a track bar, context and main menu items, group boxes
' of CtrNumero inputs and numeric up-downs, buttons, a CtrGriStringhe grid and tool strip items.
' Dispose releases the components container first and then always defers to the base Form. Three
' private fields at the end hold per-instance state that starts at the language defaults.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormFerri
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, not on finalization, so only then is
        ' it valid to touch other managed objects. The components container stays Nothing unless
        ' something assigns it, and the IsNot Nothing test avoids a NullReferenceException in that
        ' case.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths, whether or not components was disposed. The base Form then disposes
        ' its child controls and releases the window handle, so leaving this call out would leak
        ' them.
        MyBase.Dispose(disposing)
    End Sub

    'Necessario per Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, assigning a new control to one of these fields moves every Handles-bound
    ''' handler to the new instance and detaches it from the old one. Replacing a control at run
    ''' time therefore needs the field assignment, not just a change to Controls.
    ''' </summary>
    Friend WithEvents c_splcon0 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' The two CtrMiniCad fields share one type, so a handler that lists both in its Handles clause
    ''' must check sender to tell them apart.
    ''' </summary>
    Friend WithEvents c_cad_trv As MideVan.CtrMiniCad
    Friend WithEvents c_cad_sez As MideVan.CtrMiniCad
    Friend WithEvents c_splcon1 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' A TrackBar Value is an Integer kept within Minimum..Maximum. Setting it outside that range
    ''' throws ArgumentOutOfRangeException, so any value mapped onto it must be clamped first.
    ''' </summary>
    Friend WithEvents c_tb_sez As System.Windows.Forms.TrackBar
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents c_cmcadtra As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents c_cmcadtra_ott As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_cmcadtra_zoomin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_cmcadtra_zoomout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_cmcadtra_tra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_cmd_coda As MideVan.AppCodaComandi
    Friend WithEvents c_gb_sta As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents c_sta_dia As MideVan.CtrNumero
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_sta_x1 As MideVan.CtrNumero
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_sta_x0 As MideVan.CtrNumero
    Friend WithEvents c_cb_sta As System.Windows.Forms.ComboBox
    Friend WithEvents c_sta_eli As System.Windows.Forms.Button
    Friend WithEvents c_sta_agg As System.Windows.Forms.Button
    Friend WithEvents c_splcon2 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_gb_fer As System.Windows.Forms.GroupBox
    Friend WithEvents c_fer_elitut As System.Windows.Forms.Button
    Friend WithEvents c_fer_eli As System.Windows.Forms.Button
    Friend WithEvents c_fer_agg As System.Windows.Forms.Button
    Friend WithEvents c_fer As MideVan.CtrGriStringhe
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents c_sta_pas As MideVan.CtrNumero
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal limited to Minimum..Maximum. Code using it as a count needs
    ''' an explicit conversion, for example CInt(c_sta_nbr.Value).
    ''' </summary>
    Friend WithEvents c_sta_nbr As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents c_grisez_py As MideVan.CtrNumero
    Friend WithEvents c_grisez_att As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents c_grisez_pz As MideVan.CtrNumero
    Friend WithEvents c_cmcadsez As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents c_cmcadsez_ott As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_cmcadsez_zoomin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_cmcadsez_zoomout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_cmcadsez_tra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_cmcadsez_gri As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripTextBox exposes only a String in Text, so any numeric use of these two boxes has to
    ''' parse it and handle text that is empty or not a number.
    ''' </summary>
    Friend WithEvents c_cmcadsez_grix As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents c_cmcadsez_griy As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents c_sta_elitut As System.Windows.Forms.Button
    Friend WithEvents c_tool_inp As System.Windows.Forms.ToolStrip
    Friend WithEvents c_tool_inp_lab As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_stru_esci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_bar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_fer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_sta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_bar_baragg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_bar_barlun As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_fer_feragg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_fer_ferags As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_fer_fercop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_fer_feratt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_fer_ferdis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_fer_fereli As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_sta_aggcsm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_status_xy As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents c_gc_dis As System.Windows.Forms.CheckBox
    Friend WithEvents m_bar_barspe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_tool_barspe As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Same Decimal range rules as c_sta_nbr; the two up-downs are separate controls with their own
    ''' limits.
    ''' </summary>
    Friend WithEvents c_sta_int_nbr As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents c_sta_int_pas As MideVan.CtrNumero
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents c_sta_int_dia As MideVan.CtrNumero
    Friend WithEvents c_sta_int_ded As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' None of these three fields has an initializer. Until assigned, m_pcst reads 0, m_x reads 0.0
    ''' and m_prc is Nothing, so any member access through m_prc before assignment throws
    ''' NullReferenceException.
    ''' </summary>
    Private m_pcst As Integer
    Private m_x As Double
    Private m_prc As Principale
End Class
