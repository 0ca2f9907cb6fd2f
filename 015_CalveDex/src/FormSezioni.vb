' Designer-managed part of a Windows Forms form that declares its menu items, toolbar buttons,
' separators, status label, tooltip, labels and MideVan numeric controls, and releases the form's
' component container on disposal.
Imports System.ComponentModel
Imports MideVan

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FormSezioni
    Inherits System.Windows.Forms.Form

#Region "Attributi"

    ''' <summary>
    ''' Container for non-visual components; it stays Nothing unless components are added to it,
    ''' which is why Dispose checks it first.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets any handler with a matching Handles clause attach automatically when these
    ''' fields are assigned, and Friend exposes them to the rest of the assembly.
    ''' </summary>
    Friend WithEvents m_stru As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_stru_calcola As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_stru_cmdannult As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_stru_cmdanntut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_stru_esci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_sez As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_sez_allsup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_sez_allinf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_sez_trasez As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_sez_dxfin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_status_xy As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents c_tool_orisez As System.Windows.Forms.ToolStripButton
    Friend WithEvents m_sez_orisez As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_tool_elidop As System.Windows.Forms.ToolStripButton
    Friend WithEvents c_tool_elinut As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_sez_elidop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_sez_elinut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents label_bi As System.Windows.Forms.Label
    Friend WithEvents c_gc_bi As MideVan.CtrNumero
    Friend WithEvents c_gc_mba0 As MideVan.CtrNumero
    Friend WithEvents Label25 As System.Windows.Forms.Label

    'attivazioni/disattivazioni degli eventi dei controlli nelle inizializzazioni
    'puntatore alla sezione visualizzata
    Private m_psez As Integer
    'puntatore al programma principale
    Private m_prc As Principale

#End Region

    ''' <summary>
    ''' The debugger steps over this method because of this attribute.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit Dispose call (disposing True), not
        ' during finalization, and only if the container was ever created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on every path, so the form and its child controls are torn down even
        ' when there is no container.
        MyBase.Dispose(disposing)
    End Sub

End Class
