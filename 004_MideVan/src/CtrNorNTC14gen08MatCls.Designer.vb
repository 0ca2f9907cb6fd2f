<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrNorNTC14gen08MatCls
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrNorNTC14gen08MatCls))
        Me.c_cla = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_nom = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_rck = New MideVan.CtrNumero()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.c_fck = New MideVan.CtrNumero()
        Me.CtrNumero1 = New MideVan.CtrNumero()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.c_ecm = New MideVan.CtrNumero()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.c_fcd = New MideVan.CtrNumero()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.c_pv = New MideVan.CtrNumero()
        Me.c_acc = New MideVan.CtrNumero()
        Me.c_gc = New MideVan.CtrNumero()
        Me.c_ecu = New MideVan.CtrNumero()
        Me.c_ec2 = New MideVan.CtrNumero()
        Me.c_tool = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label14 = New System.Windows.Forms.Label()
        Me.c_gs = New MideVan.CtrNumero()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.c_nu = New MideVan.CtrNumero()
        Me.SuspendLayout()
        '
        'c_cla
        '
        Me.c_cla.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cla.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cla.FormattingEnabled = True
        Me.c_cla.Location = New System.Drawing.Point(82, 3)
        Me.c_cla.Name = "c_cla"
        Me.c_cla.Size = New System.Drawing.Size(117, 21)
        Me.c_cla.TabIndex = 0
        Me.c_tool.SetToolTip(Me.c_cla, "Classe di resistenza (Tabella 4.1.I)")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Classe"
        Me.c_tool.SetToolTip(Me.Label1, "Classe di resistenza (Tabella 4.1.I)")
        '
        'c_nom
        '
        Me.c_nom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_nom.Location = New System.Drawing.Point(82, 30)
        Me.c_nom.Name = "c_nom"
        Me.c_nom.Size = New System.Drawing.Size(117, 20)
        Me.c_nom.TabIndex = 2
        Me.c_tool.SetToolTip(Me.c_nom, "Descrizione o nome identificativo")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Descrizione"
        Me.c_tool.SetToolTip(Me.Label2, "Descrizione o nome identificativo")
        '
        'c_rck
        '
        Me.c_rck.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_rck.Location = New System.Drawing.Point(82, 56)
        Me.c_rck.Name = "c_rck"
        Me.c_rck.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_rck.Size = New System.Drawing.Size(117, 20)
        Me.c_rck.TabIndex = 4
        Me.c_tool.SetToolTip(Me.c_rck, "Valore caratteristico della resistenza cubica (11.2.1).")
        '
        'Label3
        '
        Me.Label3.Image = CType(resources.GetObject("Label3.Image"), System.Drawing.Image)
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Location = New System.Drawing.Point(3, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 20)
        Me.Label3.TabIndex = 5
        Me.c_tool.SetToolTip(Me.Label3, "Valore caratteristico della resistenza cubica (11.2.1).")
        '
        'c_fck
        '
        Me.c_fck.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fck.Location = New System.Drawing.Point(82, 82)
        Me.c_fck.Name = "c_fck"
        Me.c_fck.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fck.Size = New System.Drawing.Size(117, 20)
        Me.c_fck.TabIndex = 6
        Me.c_tool.SetToolTip(Me.c_fck, "Valore caratteristico della resistenza cilindrica (11.2.1).")
        '
        'CtrNumero1
        '
        Me.CtrNumero1.Location = New System.Drawing.Point(82, 56)
        Me.CtrNumero1.Name = "CtrNumero1"
        Me.CtrNumero1.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.CtrNumero1.Size = New System.Drawing.Size(117, 20)
        Me.CtrNumero1.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.Image = CType(resources.GetObject("Label4.Image"), System.Drawing.Image)
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Location = New System.Drawing.Point(3, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 20)
        Me.Label4.TabIndex = 11
        Me.c_tool.SetToolTip(Me.Label4, "Valore caratteristico della resistenza cilindrica (11.2.1).")
        '
        'Label5
        '
        Me.Label5.Image = CType(resources.GetObject("Label5.Image"), System.Drawing.Image)
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Location = New System.Drawing.Point(3, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 20)
        Me.Label5.TabIndex = 12
        Me.c_tool.SetToolTip(Me.Label5, "Deformazione di fine tratto parabolico (4.1.2.1.2.2)")
        '
        'Label6
        '
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(3, 134)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 20)
        Me.Label6.TabIndex = 13
        Me.c_tool.SetToolTip(Me.Label6, "Deformazione ultima (4.1.2.1.2.2)")
        '
        'Label7
        '
        Me.Label7.Image = CType(resources.GetObject("Label7.Image"), System.Drawing.Image)
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Location = New System.Drawing.Point(3, 160)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 20)
        Me.Label7.TabIndex = 15
        Me.c_tool.SetToolTip(Me.Label7, "Coefficiente parziale di sicurezza relativo al calcestruzzo (4.1.2.1.1)")
        '
        'Label8
        '
        Me.Label8.Image = CType(resources.GetObject("Label8.Image"), System.Drawing.Image)
        Me.Label8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Location = New System.Drawing.Point(3, 186)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 20)
        Me.Label8.TabIndex = 17
        Me.c_tool.SetToolTip(Me.Label8, "Coefficiente riduttivo per le resistenze di lunga durata (4.1.2.1.1)")
        '
        'Label9
        '
        Me.Label9.Image = CType(resources.GetObject("Label9.Image"), System.Drawing.Image)
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.Location = New System.Drawing.Point(3, 238)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 20)
        Me.Label9.TabIndex = 23
        Me.c_tool.SetToolTip(Me.Label9, "Modulo elastico (11.2.10.3)")
        '
        'c_ecm
        '
        Me.c_ecm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ecm.Location = New System.Drawing.Point(82, 238)
        Me.c_ecm.Name = "c_ecm"
        Me.c_ecm.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_ecm.Size = New System.Drawing.Size(117, 20)
        Me.c_ecm.TabIndex = 22
        Me.c_tool.SetToolTip(Me.c_ecm, "Modulo elastico (11.2.10.3)")
        '
        'Label10
        '
        Me.Label10.Image = CType(resources.GetObject("Label10.Image"), System.Drawing.Image)
        Me.Label10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label10.Location = New System.Drawing.Point(3, 212)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(55, 20)
        Me.Label10.TabIndex = 25
        Me.c_tool.SetToolTip(Me.Label10, "Resistenza di calcolo a compressione del calcestruzzo (4.1.2.1.1.1)")
        '
        'c_fcd
        '
        Me.c_fcd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fcd.Location = New System.Drawing.Point(82, 212)
        Me.c_fcd.Name = "c_fcd"
        Me.c_fcd.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fcd.Size = New System.Drawing.Size(117, 20)
        Me.c_fcd.TabIndex = 24
        Me.c_tool.SetToolTip(Me.c_fcd, "Resistenza di calcolo a compressione del calcestruzzo (4.1.2.1.1.1)")
        '
        'Label11
        '
        Me.Label11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(179, 111)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(15, 13)
        Me.Label11.TabIndex = 26
        Me.Label11.Text = "%"
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(179, 137)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(15, 13)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "%"
        '
        'Label13
        '
        Me.Label13.Image = CType(resources.GetObject("Label13.Image"), System.Drawing.Image)
        Me.Label13.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label13.Location = New System.Drawing.Point(3, 316)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(55, 20)
        Me.Label13.TabIndex = 29
        Me.c_tool.SetToolTip(Me.Label13, "Peso dell’unità di volume (Tabella 3.1.I)")
        '
        'c_pv
        '
        Me.c_pv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_pv.Location = New System.Drawing.Point(82, 316)
        Me.c_pv.Name = "c_pv"
        Me.c_pv.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_pv.Size = New System.Drawing.Size(117, 20)
        Me.c_pv.TabIndex = 28
        Me.c_tool.SetToolTip(Me.c_pv, "Peso dell’unità di volume (Tabella 3.1.I)")
        '
        'c_acc
        '
        Me.c_acc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_acc.Location = New System.Drawing.Point(82, 186)
        Me.c_acc.Name = "c_acc"
        Me.c_acc.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_acc.Size = New System.Drawing.Size(117, 20)
        Me.c_acc.TabIndex = 30
        Me.c_tool.SetToolTip(Me.c_acc, "Coefficiente riduttivo per le resistenze di lunga durata (4.1.2.1.1)")
        '
        'c_gc
        '
        Me.c_gc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gc.Location = New System.Drawing.Point(82, 160)
        Me.c_gc.Name = "c_gc"
        Me.c_gc.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gc.Size = New System.Drawing.Size(117, 20)
        Me.c_gc.TabIndex = 31
        Me.c_tool.SetToolTip(Me.c_gc, "Coefficiente parziale di sicurezza relativo al calcestruzzo (4.1.2.1.1)")
        '
        'c_ecu
        '
        Me.c_ecu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ecu.Location = New System.Drawing.Point(82, 134)
        Me.c_ecu.Name = "c_ecu"
        Me.c_ecu.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_ecu.Size = New System.Drawing.Size(91, 20)
        Me.c_ecu.TabIndex = 32
        Me.c_tool.SetToolTip(Me.c_ecu, "Deformazione ultima (4.1.2.1.2.2)")
        '
        'c_ec2
        '
        Me.c_ec2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ec2.Location = New System.Drawing.Point(82, 108)
        Me.c_ec2.Name = "c_ec2"
        Me.c_ec2.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_ec2.Size = New System.Drawing.Size(91, 20)
        Me.c_ec2.TabIndex = 33
        Me.c_tool.SetToolTip(Me.c_ec2, "Deformazione di fine tratto parabolico (4.1.2.1.2.2)")
        '
        'Label14
        '
        Me.Label14.Image = CType(resources.GetObject("Label14.Image"), System.Drawing.Image)
        Me.Label14.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label14.Location = New System.Drawing.Point(3, 290)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(55, 20)
        Me.Label14.TabIndex = 53
        Me.c_tool.SetToolTip(Me.Label14, "Modulo di elasticità tangenziale")
        '
        'c_gs
        '
        Me.c_gs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gs.Location = New System.Drawing.Point(82, 290)
        Me.c_gs.Name = "c_gs"
        Me.c_gs.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gs.Size = New System.Drawing.Size(117, 20)
        Me.c_gs.TabIndex = 52
        Me.c_tool.SetToolTip(Me.c_gs, "Modulo di elasticità tangenziale")
        '
        'Label15
        '
        Me.Label15.Image = CType(resources.GetObject("Label15.Image"), System.Drawing.Image)
        Me.Label15.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label15.Location = New System.Drawing.Point(3, 264)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(55, 20)
        Me.Label15.TabIndex = 51
        Me.c_tool.SetToolTip(Me.Label15, "Coefficiente di Poisson")
        '
        'c_nu
        '
        Me.c_nu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_nu.Location = New System.Drawing.Point(82, 264)
        Me.c_nu.Name = "c_nu"
        Me.c_nu.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_nu.Size = New System.Drawing.Size(117, 20)
        Me.c_nu.TabIndex = 50
        Me.c_tool.SetToolTip(Me.c_nu, "Coefficiente di Poisson")
        '
        'CtrNorNTC14gen08MatCls
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.c_gs)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.c_nu)
        Me.Controls.Add(Me.c_ec2)
        Me.Controls.Add(Me.c_ecu)
        Me.Controls.Add(Me.c_gc)
        Me.Controls.Add(Me.c_acc)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.c_pv)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.c_fcd)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.c_ecm)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.c_fck)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.c_rck)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.c_nom)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.c_cla)
        Me.Name = "CtrNorNTC14gen08MatCls"
        Me.Size = New System.Drawing.Size(202, 344)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_cla As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_nom As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_rck As MideVan.CtrNumero
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents c_fck As MideVan.CtrNumero
    Friend WithEvents CtrNumero1 As MideVan.CtrNumero
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents c_ecm As MideVan.CtrNumero
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents c_fcd As MideVan.CtrNumero
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents c_pv As MideVan.CtrNumero
    Friend WithEvents c_acc As MideVan.CtrNumero
    Friend WithEvents c_gc As MideVan.CtrNumero
    Friend WithEvents c_ecu As MideVan.CtrNumero
    Friend WithEvents c_ec2 As MideVan.CtrNumero
    Friend WithEvents c_tool As System.Windows.Forms.ToolTip
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents c_gs As MideVan.CtrNumero
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents c_nu As MideVan.CtrNumero
End Class
