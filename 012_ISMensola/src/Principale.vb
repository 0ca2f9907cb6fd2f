Imports IS_MideVanBase
Imports IS_Risorse
Imports System.Math
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Principale
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Dispose still runs when releasing the component
        ' container throws, so the form and its child controls are always released.
        Try
            ' When disposing is False the call comes from the finalizer, and other managed objects
            ' must not be touched, so the container is released only on an explicit Dispose. The
            ' container stays Nothing when the form holds no non-control components, hence the
            ' check.
            If disposing AndAlso components IsNot Nothing Then
                ' IContainer.Dispose disposes every component that was added to the container, so
                ' anything registered there is released by this one call rather than one by one.
                components.Dispose()
            End If
        Finally
            ' The base call comes last and passes the same flag, so the container is gone before
            ' the form frees its own controls and handle.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control below is a WithEvents field. A Handles clause on a method binds to the field
    ''' rather than to one object, so assigning a new instance moves the handlers over, and setting
    ''' the field to Nothing detaches them. Friend access lets any code in the same assembly reach
    ''' these controls directly.
    ''' </summary>
    Friend WithEvents c_fer_stfvert_phi As MideVan.CtrNumero
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents c_fer_stfvert_passo As MideVan.CtrNumero
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents c_fer_princ_phi As MideVan.CtrNumero
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents c_fer_princ_num As MideVan.CtrNumero
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents c_fer_princ_rf As MideVan.CtrNumero
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents c_fer_princ_l0 As MideVan.CtrNumero
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents c_fer_coprif As MideVan.CtrNumero
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents cb_stfVert As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The dialog is a component rather than a control and lives as long as the form. When the same
    ''' instance is shown again, properties such as FileName and InitialDirectory still hold the
    ''' values from its previous use unless code resets them.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents NuovoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ApriToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalvaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalvaConNomeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Radio buttons that share a parent container uncheck each other automatically, so one switch
    ''' raises CheckedChanged twice: once for the button being cleared and once for the one being
    ''' set. A handler therefore has to test Checked before acting.
    ''' </summary>
    Friend WithEvents rb_fer_ingombro As System.Windows.Forms.RadioButton
    Friend WithEvents rb_fer_assi As System.Windows.Forms.RadioButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ZoomFinestraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MisuraDistanzaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This item and SalvaImmagineToolStripMenuItem1 are distinct objects. A Handles clause naming
    ''' only one of them leaves the other without that handler, and Enabled or Visible set on one
    ''' does not carry over to the other.
    ''' </summary>
    Friend WithEvents SalvaImmagineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' cms_annulla and ToolStrip_annulla are separate objects, so enabling or disabling one leaves
    ''' the other unchanged unless both are set.
    ''' </summary>
    Friend WithEvents cms_annulla As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EsciToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' CheckedChanged is raised whenever Checked changes, including when code sets it, so restoring
    ''' saved state into these boxes runs their handlers just as a click would.
    ''' </summary>
    Friend WithEvents cb_ferri As System.Windows.Forms.CheckBox
    Friend WithEvents cb_quote As System.Windows.Forms.CheckBox
    Friend WithEvents ToolStripButton5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip_annulla As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton7 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton8 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton9 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton10 As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' As with the two image items, this item and SalvaDXFToolStripMenuItem1 are separate instances
    ''' whose handlers and state are independent.
    ''' </summary>
    Friend WithEvents SalvaDXFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalvaImmagineToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopiaImmagineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalvaDXFToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DatiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatiGeneraliToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MaterialiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CalcoloToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProponiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerificaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RelazioneDiCalcoloToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton11 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton12 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' The Color property keeps the last choice between showings, so the dialog opens on the
    ''' previously picked colour unless code assigns a new one first.
    ''' </summary>
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManualeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContattiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CtrGri_carichi As MideVan.CtrGriStringhe
    Friend WithEvents bt_carichi_aggiungi As System.Windows.Forms.Button
    Friend WithEvents bt_carichi_elimina As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lb_tipo_acc As System.Windows.Forms.Label
    Friend WithEvents lb_tipo_cls As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    ''' <summary>
    ''' A single ToolTip serves every control on the form. Each control's hint text is stored inside
    ''' this component through SetToolTip rather than on the control, so changing a hint means
    ''' calling SetToolTip again for that control.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents bt_maxmin As System.Windows.Forms.Button
    Friend WithEvents ToolStripButton13 As System.Windows.Forms.ToolStripButton
    Friend WithEvents VistaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Vista3DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cb_sforzi As System.Windows.Forms.CheckBox
    Friend WithEvents lb_tgphi As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lb_verificaCls As System.Windows.Forms.Label
    Friend WithEvents lb_verificaAcc As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lb_verTot As System.Windows.Forms.Label
    Friend WithEvents lb_so As System.Windows.Forms.Label
    Friend WithEvents bt_calcola As System.Windows.Forms.Button
    Friend WithEvents CompletaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RidottaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lb_sv As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents PeronalizzataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' SelectedIndex is -1 while no item is selected. SelectedIndexChanged also fires when code
    ''' sets the selection or clears the items, so handlers have to allow for -1 and for changes the
    ''' user did not make.
    ''' </summary>
    Friend WithEvents cmb_img_sondo As System.Windows.Forms.ComboBox
    Friend WithEvents ImportaDaPrineraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label30 As System.Windows.Forms.Label
    ''' <summary>
    ''' ToolStripContainer provides panels along the four edges where tool strips can dock, plus a
    ''' ContentPanel that fills the remaining space between them.
    ''' </summary>
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RisultatiSingoloSestettoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ContextMenuStrip appears only through a control whose ContextMenuStrip property refers to
    ''' it, or through an explicit Show call. Declaring it here does not attach it to anything.
    ''' </summary>
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' ApriToolStripMenuItem1 is a different object from ApriToolStripMenuItem, so the two run the
    ''' same code only if a single handler lists both in its Handles clause.
    ''' </summary>
    Friend WithEvents ApriToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bt_calcola_info As System.Windows.Forms.Button
    Friend WithEvents InvioFilePerAssistenzaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region "struttura dati locali"

#End Region
#Region "Dati di lavoro"

#End Region

#Region "Funzioni del Lotto/Dominio per la creazione delle immagini"
    ''' <summary>
    ''' NumeroFunzione is a type nested in Principale, so this value follows the form's own function
    ''' numbering. Nothing in this block initialises the f_ fields, so they start at their defaults,
    ''' and each image-building function must set a field before reading it.
    ''' </summary>
    Private f_funatt As Principale.NumeroFunzione ' numerofunzione in atto
    ''' <summary>
    ''' As an instance field, its value survives between calls, so a function that reads it sees
    ''' whatever the last function left there until it is reassigned.
    ''' </summary>
    Private f_indat As Integer              ' indice campo attuale
    ''' <summary>
    ''' Doubles start at 0.0 and Integers at 0, so a read before the first assignment silently
    ''' yields zero instead of failing.
    ''' </summary>
    Private f_d0, f_d1 As Double
    ''' <summary>
    ''' All of the image-building functions share these four fields instead of receiving the values
    ''' as arguments, so calling one function in between can overwrite values set by another.
    ''' </summary>
    Private f_i0, f_i1 As Integer
#End Region
End Class
