' Declares the designer-side half of a Windows Forms window: toolbar buttons, menu items,
' status-strip labels, a check box, a tooltip, a file-open dialog and a label, all held as fields
' so the rest of the partial class can reach them. Every control is declared WithEvents, so
' handlers elsewhere in FormCavi can attach through Handles clauses, and Friend, so other code in
' the same assembly can reach them as well. Private fields hold form state: a flag for suppressing
' events while parameters are set, the last window state, a section abscissa and a reference to a
' Principale instance. Dispose releases the component container, when one exists, before the base
' form is disposed.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormCavi
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Most toolbar buttons here share a suffix with an m_cavi_ menu item further down, such as
    ''' c_tool_caveli and m_cavi_caveli, so a command added to one strip usually needs its twin
    ''' declared in the other.
    ''' </summary>
    Friend WithEvents c_tool_caveli As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A menu item declared among the toolbar fields; unlike the other menu items its name has no
    ''' m_ prefix.
    ''' </summary>
    Friend WithEvents c_cmcad_rid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_tool_cavatt As System.Windows.Forms.ToolStripButton
    Friend WithEvents c_tool_cavdis As System.Windows.Forms.ToolStripButton
    Friend WithEvents c_tool_cavags As System.Windows.Forms.ToolStripButton
    Friend WithEvents c_tool_cavagr As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_tool_calcola As System.Windows.Forms.ToolStripButton
    Friend WithEvents c_tool_cavagp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_tool_cavspe As System.Windows.Forms.ToolStripButton
    Friend WithEvents c_tool_cavcop As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' The status strip holds the four status labels declared below it: plain text, a command
    ''' title, command text and an xy readout.
    ''' </summary>
    Friend WithEvents c_status As System.Windows.Forms.StatusStrip
    Friend WithEvents c_status_txt As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents c_status_cmdtitolo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents c_status_cmdtesto As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' The top menu strip; m_stru and m_cavi head the two menus whose items follow.
    ''' </summary>
    Friend WithEvents c_menu As System.Windows.Forms.MenuStrip
    Friend WithEvents m_stru As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_stru_cmdannult As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_stru_cmdanntut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_stru_esci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_stru_calcola As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_cavi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_cavi_cavagp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_cavi_cavags As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_cavi_cavagr As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_cavi_cavcop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_cavi_cavspe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_cavi_cavatt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_cavi_caveli As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_cavi_cavdis As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_status_xy As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents c_tca_agg_ctl As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A single ToolTip component can supply hint text for many controls on the form.
    ''' </summary>
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents m_cavi_cavatc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_cavi_cavatg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_tool_cavatc As System.Windows.Forms.ToolStripButton
    Friend WithEvents c_tool_cavatg As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_tool_cavdxf As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_cavi_cavdxf As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Kept as a form field, so the same dialog object, with whatever filter and folder were last
    ''' set on it, can be reused on each call.
    ''' </summary>
    Friend WithEvents c_aprifile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents c_tool_cavtra As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_cavi_cavtra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_tool_cavori As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_cavi_cavori As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Barra di cursore
    ''' </summary>
    Friend WithEvents c_barCavi As System.Windows.Forms.Label

    ''' <summary>
    ''' Indica che è eseguita la procedura di settaggio parametri
    ''' inibendo i relativi eventi
    ''' </summary>
    Private m_DisattivaEvento As Boolean
    ''' <summary>
    ''' Variabile che descrive l'ultimo stato di visualizzazione della form
    ''' </summary>
    Private m_wsold As FormWindowState
    ''' <summary>
    ''' Ascissa della sezione
    ''' </summary>
    Private m_x As Double
    ''' <summary>
    ''' Classe di riferimento
    ''' </summary>
    Private m_prc As Principale

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form's Dispose still runs even if disposing the
        ' components throws.
        Try
            ' The components container is disposed only on an explicit Dispose call (disposing
            ' True), not during finalization, and only when it is not Nothing.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call releases the form's own resources and its child controls whatever
            ' happened above.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
