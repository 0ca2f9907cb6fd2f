' Declares the designer-owned half of a Windows Forms window: menu, menu-item and toolbar
' controls, a status strip with two labels, two buttons, a panel and two MideVan controls, plus a
' reference to the Principale object. Dispose releases the designer's component container before
' passing disposal on to the base form.
Imports is_omnia_fe
Imports is_omnia_gr_ent
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormModuloCalcolo
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Runs only for an explicit Dispose call (disposing True), not from the finalizer, and
        ' skips the container when the designer never created one.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Called on every path, so the base form always releases its handle and child controls,
        ' after the components.
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers in the class bind to these controls through Handles clauses, and
    ''' Friend makes them reachable from the rest of the assembly.
    ''' </summary>
    Friend WithEvents c_tool_esci As System.Windows.Forms.ToolStripButton
    Friend WithEvents c_cmcad_rid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_menu As System.Windows.Forms.MenuStrip
    Friend WithEvents m_stru As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_stru_calcola As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_stru_wizcond As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_stru_cmdannult As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_stru_cmdanntut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_stru_esci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_car As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_car_aggconc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_car_aggdist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_car_aggtrap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_car_aggcopp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_status As System.Windows.Forms.StatusStrip
    Friend WithEvents c_status_txt As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents c_status_xy As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents c_panten4 As MideVan.CtrPanTendina
    Friend WithEvents c_panten4_pan As System.Windows.Forms.Panel
    Friend WithEvents c_car_cop_eli As System.Windows.Forms.Button
    Friend WithEvents c_car_cop_agg As System.Windows.Forms.Button
    Friend WithEvents c_car_cop As MideVan.CtrGriStringhe

    'variabile per gestire gli eventi quando si disattiva la gestione

    'variabile per memorizzare lo stato della finestra

    'riferimento all'applicazione principale
    Private m_prc As Principale

End Class
