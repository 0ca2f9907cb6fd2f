<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPaloCurveTrasfQs
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPaloCurveTrasfQs))
        Me.c_bt_ann = New System.Windows.Forms.Button()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_ct = New MideVan.CtrPaloCurvaTrasf()
        Me.c_tp_in = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.c_tp_mi = New System.Windows.Forms.RadioButton()
        Me.c_tp_ec = New System.Windows.Forms.RadioButton()
        Me.c_tp_tr = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_tt_ro = New System.Windows.Forms.RadioButton()
        Me.c_tt_co = New System.Windows.Forms.RadioButton()
        Me.c_tt_nc = New System.Windows.Forms.RadioButton()
        Me.c_tp_av = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_bt_ann
        '
        Me.c_bt_ann.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ann.Image = CType(resources.GetObject("c_bt_ann.Image"), System.Drawing.Image)
        Me.c_bt_ann.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ann.Location = New System.Drawing.Point(635, 457)
        Me.c_bt_ann.Name = "c_bt_ann"
        Me.c_bt_ann.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ann.TabIndex = 24
        Me.c_bt_ann.Text = "    Annulla"
        Me.c_bt_ann.UseVisualStyleBackColor = True
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(554, 457)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 23
        Me.c_bt_ok.Text = "    OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'c_ct
        '
        Me.c_ct.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ct.Location = New System.Drawing.Point(12, 104)
        Me.c_ct.Name = "c_ct"
        Me.c_ct.Size = New System.Drawing.Size(698, 347)
        Me.c_ct.TabIndex = 25
        '
        'c_tp_in
        '
        Me.c_tp_in.Appearance = System.Windows.Forms.Appearance.Button
        Me.c_tp_in.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tp_in.Image = CType(resources.GetObject("c_tp_in.Image"), System.Drawing.Image)
        Me.c_tp_in.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tp_in.Location = New System.Drawing.Point(121, 5)
        Me.c_tp_in.Name = "c_tp_in"
        Me.c_tp_in.Size = New System.Drawing.Size(108, 30)
        Me.c_tp_in.TabIndex = 27
        Me.c_tp_in.TabStop = True
        Me.c_tp_in.Text = "Palo Infisso"
        Me.c_tp_in.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.c_tp_in.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Inset
        Me.TableLayoutPanel1.ColumnCount = 6
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.Controls.Add(Me.c_tp_av, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.c_tp_mi, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.c_tp_ec, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.c_tp_tr, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.c_tp_in, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(698, 40)
        Me.TableLayoutPanel1.TabIndex = 28
        '
        'c_tp_mi
        '
        Me.c_tp_mi.Appearance = System.Windows.Forms.Appearance.Button
        Me.c_tp_mi.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tp_mi.Image = CType(resources.GetObject("c_tp_mi.Image"), System.Drawing.Image)
        Me.c_tp_mi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tp_mi.Location = New System.Drawing.Point(469, 5)
        Me.c_tp_mi.Name = "c_tp_mi"
        Me.c_tp_mi.Size = New System.Drawing.Size(108, 30)
        Me.c_tp_mi.TabIndex = 30
        Me.c_tp_mi.TabStop = True
        Me.c_tp_mi.Text = "Micropalo"
        Me.c_tp_mi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.c_tp_mi.UseVisualStyleBackColor = True
        '
        'c_tp_ec
        '
        Me.c_tp_ec.Appearance = System.Windows.Forms.Appearance.Button
        Me.c_tp_ec.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tp_ec.Image = CType(resources.GetObject("c_tp_ec.Image"), System.Drawing.Image)
        Me.c_tp_ec.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tp_ec.Location = New System.Drawing.Point(353, 5)
        Me.c_tp_ec.Name = "c_tp_ec"
        Me.c_tp_ec.Size = New System.Drawing.Size(108, 30)
        Me.c_tp_ec.TabIndex = 29
        Me.c_tp_ec.TabStop = True
        Me.c_tp_ec.Text = "Elica continua"
        Me.c_tp_ec.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.c_tp_ec.UseVisualStyleBackColor = True
        '
        'c_tp_tr
        '
        Me.c_tp_tr.Appearance = System.Windows.Forms.Appearance.Button
        Me.c_tp_tr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tp_tr.Image = CType(resources.GetObject("c_tp_tr.Image"), System.Drawing.Image)
        Me.c_tp_tr.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tp_tr.Location = New System.Drawing.Point(237, 5)
        Me.c_tp_tr.Name = "c_tp_tr"
        Me.c_tp_tr.Size = New System.Drawing.Size(108, 30)
        Me.c_tp_tr.TabIndex = 28
        Me.c_tp_tr.TabStop = True
        Me.c_tp_tr.Text = "Palo Trivellato"
        Me.c_tp_tr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.c_tp_tr.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(5, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(108, 36)
        Me.Label1.TabIndex = 31
        Me.Label1.Text = "Tipo di palo"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Inset
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.c_tt_ro, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.c_tt_co, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.c_tt_nc, 1, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(12, 58)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(698, 40)
        Me.TableLayoutPanel2.TabIndex = 29
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(5, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(166, 36)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "Tipo di terreno"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_tt_ro
        '
        Me.c_tt_ro.Appearance = System.Windows.Forms.Appearance.Button
        Me.c_tt_ro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tt_ro.Image = CType(resources.GetObject("c_tt_ro.Image"), System.Drawing.Image)
        Me.c_tt_ro.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tt_ro.Location = New System.Drawing.Point(527, 5)
        Me.c_tt_ro.Name = "c_tt_ro"
        Me.c_tt_ro.Size = New System.Drawing.Size(166, 30)
        Me.c_tt_ro.TabIndex = 29
        Me.c_tt_ro.TabStop = True
        Me.c_tt_ro.Text = "Roccia"
        Me.c_tt_ro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.c_tt_ro.UseVisualStyleBackColor = True
        '
        'c_tt_co
        '
        Me.c_tt_co.Appearance = System.Windows.Forms.Appearance.Button
        Me.c_tt_co.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tt_co.Image = CType(resources.GetObject("c_tt_co.Image"), System.Drawing.Image)
        Me.c_tt_co.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tt_co.Location = New System.Drawing.Point(353, 5)
        Me.c_tt_co.Name = "c_tt_co"
        Me.c_tt_co.Size = New System.Drawing.Size(166, 30)
        Me.c_tt_co.TabIndex = 28
        Me.c_tt_co.TabStop = True
        Me.c_tt_co.Text = "Terreno coesivo"
        Me.c_tt_co.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.c_tt_co.UseVisualStyleBackColor = True
        '
        'c_tt_nc
        '
        Me.c_tt_nc.Appearance = System.Windows.Forms.Appearance.Button
        Me.c_tt_nc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tt_nc.Image = CType(resources.GetObject("c_tt_nc.Image"), System.Drawing.Image)
        Me.c_tt_nc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tt_nc.Location = New System.Drawing.Point(179, 5)
        Me.c_tt_nc.Name = "c_tt_nc"
        Me.c_tt_nc.Size = New System.Drawing.Size(166, 30)
        Me.c_tt_nc.TabIndex = 27
        Me.c_tt_nc.TabStop = True
        Me.c_tt_nc.Text = "Terreno non coesivo"
        Me.c_tt_nc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.c_tt_nc.UseVisualStyleBackColor = True
        '
        'c_tp_av
        '
        Me.c_tp_av.Appearance = System.Windows.Forms.Appearance.Button
        Me.c_tp_av.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tp_av.Image = CType(resources.GetObject("c_tp_av.Image"), System.Drawing.Image)
        Me.c_tp_av.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tp_av.Location = New System.Drawing.Point(585, 5)
        Me.c_tp_av.Name = "c_tp_av"
        Me.c_tp_av.Size = New System.Drawing.Size(108, 30)
        Me.c_tp_av.TabIndex = 36
        Me.c_tp_av.TabStop = True
        Me.c_tp_av.Text = "Avvitato"
        Me.c_tp_av.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.c_tp_av.UseVisualStyleBackColor = True
        '
        'FrmPaloCurveTrasfQs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(722, 492)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.c_ct)
        Me.Controls.Add(Me.c_bt_ann)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPaloCurveTrasfQs"
        Me.ShowInTaskbar = False
        Me.Text = "Curve di trasferimento"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_bt_ann As System.Windows.Forms.Button
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_ct As MideVan.CtrPaloCurvaTrasf
    Friend WithEvents c_tp_in As System.Windows.Forms.RadioButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents c_tp_mi As System.Windows.Forms.RadioButton
    Friend WithEvents c_tp_ec As System.Windows.Forms.RadioButton
    Friend WithEvents c_tp_tr As System.Windows.Forms.RadioButton
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents c_tt_ro As System.Windows.Forms.RadioButton
    Friend WithEvents c_tt_co As System.Windows.Forms.RadioButton
    Friend WithEvents c_tt_nc As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_tp_av As System.Windows.Forms.RadioButton
End Class
