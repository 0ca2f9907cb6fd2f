<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgNormaN08
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' ck_tg2_tetavariabile is a CheckBox field declared WithEvents, so any method with a Handles
    ''' clause on it, such as for CheckedChanged, is attached whenever the field is assigned and
    ''' detached when it is reassigned or set to Nothing; Friend makes it reachable from any code in
    ''' the same assembly.
    ''' </summary>
    Friend WithEvents ck_tg2_tetavariabile As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The tb_tg2 TextBoxes expose their contents only as a String through Text, so any numeric use
    ''' of them needs a parse step that must cope with text that is not a number.
    ''' </summary>
    Friend WithEvents tb_tg2_scabrezza_mu As System.Windows.Forms.TextBox
    Friend WithEvents Label117 As System.Windows.Forms.Label
    Friend WithEvents tb_tg2_scabrezza_c As System.Windows.Forms.TextBox
    Friend WithEvents Label119 As System.Windows.Forms.Label
    Friend WithEvents tb_tg2_Mz_trasl_tetafis As System.Windows.Forms.TextBox
    Friend WithEvents Label120 As System.Windows.Forms.Label
    Friend WithEvents tb_tg2_tetamax As System.Windows.Forms.TextBox
    ''' <summary>
    ''' The c_clstra_ group (des, rck, acc) is a set of editable TextBoxes, with the Label fields
    ''' declared between them serving only as captions.
    ''' </summary>
    Friend WithEvents c_clstra_des As System.Windows.Forms.TextBox
    Friend WithEvents Label125 As System.Windows.Forms.Label
    Friend WithEvents c_clstra_rck As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_clstra_acc As System.Windows.Forms.TextBox
    Friend WithEvents Label126 As System.Windows.Forms.Label
    Friend WithEvents Label127 As System.Windows.Forms.Label
    ''' <summary>
    ''' copiaCls_c is a Button, and being WithEvents lets a Click handler bind to it through
    ''' Handles.
    ''' </summary>
    Friend WithEvents copiaCls_c As System.Windows.Forms.Button
    Friend WithEvents Label129 As System.Windows.Forms.Label
    Friend WithEvents Label130 As System.Windows.Forms.Label
    Friend WithEvents Label131 As System.Windows.Forms.Label
    Friend WithEvents Label128 As System.Windows.Forms.Label
    Friend WithEvents Label132 As System.Windows.Forms.Label
    Friend WithEvents Label133 As System.Windows.Forms.Label
    Friend WithEvents Label134 As System.Windows.Forms.Label
    ''' <summary>
    ''' The c_clsget_ group (ecu, ec2, acc, des, gc, fctm) is a second set of TextBoxes, paired with
    ''' the copiaClG_c button below.
    ''' </summary>
    Friend WithEvents c_clsget_ecu As System.Windows.Forms.TextBox
    Friend WithEvents Label144 As System.Windows.Forms.Label
    Friend WithEvents Label145 As System.Windows.Forms.Label
    Friend WithEvents Label146 As System.Windows.Forms.Label
    Friend WithEvents Label147 As System.Windows.Forms.Label
    Friend WithEvents c_clsget_ec2 As System.Windows.Forms.TextBox
    Friend WithEvents Label143 As System.Windows.Forms.Label
    Friend WithEvents c_clsget_acc As System.Windows.Forms.TextBox
    Friend WithEvents Label141 As System.Windows.Forms.Label
    Friend WithEvents Label142 As System.Windows.Forms.Label
    Friend WithEvents c_clsget_des As System.Windows.Forms.TextBox
    Friend WithEvents Label140 As System.Windows.Forms.Label
    Friend WithEvents c_clsget_gc As System.Windows.Forms.TextBox
    Friend WithEvents Label135 As System.Windows.Forms.Label
    Friend WithEvents Label136 As System.Windows.Forms.Label
    Friend WithEvents Label137 As System.Windows.Forms.Label
    Friend WithEvents Label138 As System.Windows.Forms.Label
    Friend WithEvents Label139 As System.Windows.Forms.Label
    Friend WithEvents copiaClG_c As System.Windows.Forms.Button
    Friend WithEvents c_clsget_fctm As System.Windows.Forms.TextBox
    Friend WithEvents Label148 As System.Windows.Forms.Label
    Friend WithEvents Label151 As System.Windows.Forms.Label
    Friend WithEvents Label152 As System.Windows.Forms.Label
    Friend WithEvents Label153 As System.Windows.Forms.Label
    Friend WithEvents Label150 As System.Windows.Forms.Label
    ''' <summary>
    ''' archivioAcc_c and copiaFer_c are Buttons like the copy buttons above, so their Click events
    ''' can also be bound through Handles.
    ''' </summary>
    Friend WithEvents archivioAcc_c As System.Windows.Forms.Button
    Friend WithEvents copiaFer_c As System.Windows.Forms.Button
    Friend WithEvents c_fer_des As System.Windows.Forms.TextBox
    Friend WithEvents Label149 As System.Windows.Forms.Label
    ''' <summary>
    ''' c_consiglio_k shares the c_ prefix with the TextBoxes but is a Label, so the user cannot
    ''' type into it and its text changes only when code sets Text.
    ''' </summary>
    Friend WithEvents c_consiglio_k As System.Windows.Forms.Label
    ''' <summary>
    ''' c_bt_reset is the last Button field and, like the others, can raise Click into a
    ''' Handles-bound method.
    ''' </summary>
    Friend WithEvents c_bt_reset As System.Windows.Forms.Button

    ''' <summary>
    ''' Dim at class level declares a Private field. A Boolean field starts as False until code
    ''' assigns it.
    ''' </summary>
    Dim m_DisattivaEvento As Boolean
End Class
