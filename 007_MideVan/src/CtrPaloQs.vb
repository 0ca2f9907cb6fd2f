' Declares the designer-side fields of a user control that groups a combo box, a text box, two
' numeric spinners, a check box and labels, and raises ISDatoCambiato, which the DefaultEvent
' attribute makes the event the designer wires by default.
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<DefaultEvent("ISDatoCambiato")> _
Partial Public Class CtrPaloQs
    Inherits System.Windows.Forms.UserControl

    Private components As System.ComponentModel.IContainer

    Friend WithEvents c_busgi_tp As System.Windows.Forms.ComboBox
    Friend WithEvents c_busgi_sem As System.Windows.Forms.Label
    Friend WithEvents c_busgi_des As System.Windows.Forms.TextBox
    Friend WithEvents c_busgi_cp As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_busgi_lb2 As System.Windows.Forms.Label
    Friend WithEvents c_busgi_coe As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_busgi_tit As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Handlers attach through the ISDatoCambiatoEventHandler delegate, so their signature must
    ''' match that delegate's.
    ''' </summary>
    Public Event ISDatoCambiato As ISDatoCambiatoEventHandler

    Private m_eventoff As Boolean

    Private m_mqs As GeoPaloInsMetQs
    Private m_dp As GeoDatiPalo
    Private m_oc As GeoPalo.OpzCalcolo

    Private m_ist As Integer
End Class
