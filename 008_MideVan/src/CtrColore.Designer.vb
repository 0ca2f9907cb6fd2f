<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrColore
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.c_but_col = New System.Windows.Forms.Button
        Me.c_list_sta = New System.Windows.Forms.ListBox
        Me.c_list_web = New System.Windows.Forms.ListBox
        Me.c_col_dlg = New System.Windows.Forms.ColorDialog
        Me.c_txt_r = New System.Windows.Forms.NumericUpDown
        Me.c_txt_g = New System.Windows.Forms.NumericUpDown
        Me.c_txt_b = New System.Windows.Forms.NumericUpDown
        Me.c_txt_h = New System.Windows.Forms.NumericUpDown
        Me.c_txt_s = New System.Windows.Forms.NumericUpDown
        Me.c_txt_l = New System.Windows.Forms.NumericUpDown
        Me.c_txt_html = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.c_splcon1 = New System.Windows.Forms.SplitContainer
        Me.c_ruo = New MideVan.CtrRuotaColore
        Me.c_splcon2 = New System.Windows.Forms.SplitContainer
        Me.c_gb1 = New System.Windows.Forms.GroupBox
        Me.c_txt_a = New System.Windows.Forms.NumericUpDown
        Me.Label8 = New System.Windows.Forms.Label
        Me.c_gb2 = New System.Windows.Forms.GroupBox
        Me.c_tab = New System.Windows.Forms.TabControl
        Me.c_tab_web = New System.Windows.Forms.TabPage
        Me.c_tab_aci = New System.Windows.Forms.TabPage
        Me.c_list_aci = New System.Windows.Forms.ListBox
        Me.c_tab_std = New System.Windows.Forms.TabPage
        CType(Me.c_txt_r, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_txt_g, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_txt_b, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_txt_h, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_txt_s, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_txt_l, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_splcon1.Panel1.SuspendLayout()
        Me.c_splcon1.Panel2.SuspendLayout()
        Me.c_splcon1.SuspendLayout()
        Me.c_splcon2.Panel1.SuspendLayout()
        Me.c_splcon2.Panel2.SuspendLayout()
        Me.c_splcon2.SuspendLayout()
        Me.c_gb1.SuspendLayout()
        CType(Me.c_txt_a, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_gb2.SuspendLayout()
        Me.c_tab.SuspendLayout()
        Me.c_tab_web.SuspendLayout()
        Me.c_tab_aci.SuspendLayout()
        Me.c_tab_std.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_but_col
        '
        Me.c_but_col.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_but_col.Location = New System.Drawing.Point(122, 184)
        Me.c_but_col.Name = "c_but_col"
        Me.c_but_col.Size = New System.Drawing.Size(20, 20)
        Me.c_but_col.TabIndex = 1
        Me.c_but_col.Text = "<"
        Me.c_but_col.UseVisualStyleBackColor = True
        '
        'c_list_sta
        '
        Me.c_list_sta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_list_sta.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.c_list_sta.FormattingEnabled = True
        Me.c_list_sta.ItemHeight = 18
        Me.c_list_sta.Location = New System.Drawing.Point(3, 3)
        Me.c_list_sta.Name = "c_list_sta"
        Me.c_list_sta.Size = New System.Drawing.Size(132, 130)
        Me.c_list_sta.TabIndex = 0
        '
        'c_list_web
        '
        Me.c_list_web.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_list_web.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.c_list_web.FormattingEnabled = True
        Me.c_list_web.ItemHeight = 18
        Me.c_list_web.Location = New System.Drawing.Point(3, 3)
        Me.c_list_web.Name = "c_list_web"
        Me.c_list_web.Size = New System.Drawing.Size(132, 130)
        Me.c_list_web.TabIndex = 0
        '
        'c_col_dlg
        '
        '
        'c_txt_r
        '
        Me.c_txt_r.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_txt_r.Location = New System.Drawing.Point(26, 38)
        Me.c_txt_r.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.c_txt_r.Name = "c_txt_r"
        Me.c_txt_r.Size = New System.Drawing.Size(60, 20)
        Me.c_txt_r.TabIndex = 1
        '
        'c_txt_g
        '
        Me.c_txt_g.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_txt_g.Location = New System.Drawing.Point(26, 64)
        Me.c_txt_g.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.c_txt_g.Name = "c_txt_g"
        Me.c_txt_g.Size = New System.Drawing.Size(60, 20)
        Me.c_txt_g.TabIndex = 2
        '
        'c_txt_b
        '
        Me.c_txt_b.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_txt_b.Location = New System.Drawing.Point(26, 90)
        Me.c_txt_b.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.c_txt_b.Name = "c_txt_b"
        Me.c_txt_b.Size = New System.Drawing.Size(60, 20)
        Me.c_txt_b.TabIndex = 3
        '
        'c_txt_h
        '
        Me.c_txt_h.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_txt_h.Location = New System.Drawing.Point(26, 12)
        Me.c_txt_h.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.c_txt_h.Name = "c_txt_h"
        Me.c_txt_h.Size = New System.Drawing.Size(57, 20)
        Me.c_txt_h.TabIndex = 0
        '
        'c_txt_s
        '
        Me.c_txt_s.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_txt_s.Location = New System.Drawing.Point(26, 38)
        Me.c_txt_s.Name = "c_txt_s"
        Me.c_txt_s.Size = New System.Drawing.Size(57, 20)
        Me.c_txt_s.TabIndex = 1
        '
        'c_txt_l
        '
        Me.c_txt_l.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_txt_l.Location = New System.Drawing.Point(26, 64)
        Me.c_txt_l.Name = "c_txt_l"
        Me.c_txt_l.Size = New System.Drawing.Size(57, 20)
        Me.c_txt_l.TabIndex = 2
        '
        'c_txt_html
        '
        Me.c_txt_html.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_txt_html.Location = New System.Drawing.Point(3, 184)
        Me.c_txt_html.Name = "c_txt_html"
        Me.c_txt_html.Size = New System.Drawing.Size(113, 20)
        Me.c_txt_html.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(15, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "R"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(15, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "H"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "G"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(5, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(14, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "S"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(5, 92)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(14, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "B"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(7, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(13, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "L"
        '
        'c_splcon1
        '
        Me.c_splcon1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_splcon1.Location = New System.Drawing.Point(0, 0)
        Me.c_splcon1.Name = "c_splcon1"
        '
        'c_splcon1.Panel1
        '
        Me.c_splcon1.Panel1.Controls.Add(Me.c_ruo)
        '
        'c_splcon1.Panel2
        '
        Me.c_splcon1.Panel2.Controls.Add(Me.c_splcon2)
        Me.c_splcon1.Size = New System.Drawing.Size(486, 207)
        Me.c_splcon1.SplitterDistance = 240
        Me.c_splcon1.TabIndex = 17
        '
        'c_ruo
        '
        Me.c_ruo.ColColore = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.c_ruo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_ruo.Location = New System.Drawing.Point(0, 0)
        Me.c_ruo.Name = "c_ruo"
        Me.c_ruo.Size = New System.Drawing.Size(240, 207)
        Me.c_ruo.TabIndex = 2
        '
        'c_splcon2
        '
        Me.c_splcon2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_splcon2.Location = New System.Drawing.Point(0, 0)
        Me.c_splcon2.Name = "c_splcon2"
        '
        'c_splcon2.Panel1
        '
        Me.c_splcon2.Panel1.Controls.Add(Me.c_gb1)
        Me.c_splcon2.Panel1.Controls.Add(Me.c_gb2)
        '
        'c_splcon2.Panel2
        '
        Me.c_splcon2.Panel2.Controls.Add(Me.c_but_col)
        Me.c_splcon2.Panel2.Controls.Add(Me.c_txt_html)
        Me.c_splcon2.Panel2.Controls.Add(Me.c_tab)
        Me.c_splcon2.Size = New System.Drawing.Size(242, 207)
        Me.c_splcon2.SplitterDistance = 93
        Me.c_splcon2.TabIndex = 1
        '
        'c_gb1
        '
        Me.c_gb1.Controls.Add(Me.c_txt_r)
        Me.c_gb1.Controls.Add(Me.c_txt_a)
        Me.c_gb1.Controls.Add(Me.Label8)
        Me.c_gb1.Controls.Add(Me.Label1)
        Me.c_gb1.Controls.Add(Me.Label3)
        Me.c_gb1.Controls.Add(Me.Label5)
        Me.c_gb1.Controls.Add(Me.c_txt_b)
        Me.c_gb1.Controls.Add(Me.c_txt_g)
        Me.c_gb1.Location = New System.Drawing.Point(0, 0)
        Me.c_gb1.Name = "c_gb1"
        Me.c_gb1.Size = New System.Drawing.Size(90, 115)
        Me.c_gb1.TabIndex = 3
        Me.c_gb1.TabStop = False
        '
        'c_txt_a
        '
        Me.c_txt_a.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_txt_a.Location = New System.Drawing.Point(26, 12)
        Me.c_txt_a.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.c_txt_a.Name = "c_txt_a"
        Me.c_txt_a.Size = New System.Drawing.Size(60, 20)
        Me.c_txt_a.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(5, 14)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(14, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "A"
        '
        'c_gb2
        '
        Me.c_gb2.Controls.Add(Me.c_txt_h)
        Me.c_gb2.Controls.Add(Me.Label2)
        Me.c_gb2.Controls.Add(Me.Label6)
        Me.c_gb2.Controls.Add(Me.c_txt_l)
        Me.c_gb2.Controls.Add(Me.c_txt_s)
        Me.c_gb2.Controls.Add(Me.Label4)
        Me.c_gb2.Location = New System.Drawing.Point(0, 111)
        Me.c_gb2.Name = "c_gb2"
        Me.c_gb2.Size = New System.Drawing.Size(90, 90)
        Me.c_gb2.TabIndex = 21
        Me.c_gb2.TabStop = False
        '
        'c_tab
        '
        Me.c_tab.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_tab.Controls.Add(Me.c_tab_web)
        Me.c_tab.Controls.Add(Me.c_tab_aci)
        Me.c_tab.Controls.Add(Me.c_tab_std)
        Me.c_tab.Location = New System.Drawing.Point(0, 0)
        Me.c_tab.Multiline = True
        Me.c_tab.Name = "c_tab"
        Me.c_tab.SelectedIndex = 0
        Me.c_tab.Size = New System.Drawing.Size(146, 178)
        Me.c_tab.TabIndex = 2
        '
        'c_tab_web
        '
        Me.c_tab_web.Controls.Add(Me.c_list_web)
        Me.c_tab_web.Location = New System.Drawing.Point(4, 22)
        Me.c_tab_web.Name = "c_tab_web"
        Me.c_tab_web.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_web.Size = New System.Drawing.Size(138, 152)
        Me.c_tab_web.TabIndex = 1
        Me.c_tab_web.Text = "Web"
        Me.c_tab_web.UseVisualStyleBackColor = True
        '
        'c_tab_aci
        '
        Me.c_tab_aci.Controls.Add(Me.c_list_aci)
        Me.c_tab_aci.Location = New System.Drawing.Point(4, 22)
        Me.c_tab_aci.Name = "c_tab_aci"
        Me.c_tab_aci.Size = New System.Drawing.Size(138, 152)
        Me.c_tab_aci.TabIndex = 2
        Me.c_tab_aci.Text = "ACI"
        Me.c_tab_aci.UseVisualStyleBackColor = True
        '
        'c_list_aci
        '
        Me.c_list_aci.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_list_aci.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.c_list_aci.FormattingEnabled = True
        Me.c_list_aci.ItemHeight = 18
        Me.c_list_aci.Location = New System.Drawing.Point(0, 0)
        Me.c_list_aci.Name = "c_list_aci"
        Me.c_list_aci.Size = New System.Drawing.Size(138, 148)
        Me.c_list_aci.TabIndex = 1
        '
        'c_tab_std
        '
        Me.c_tab_std.Controls.Add(Me.c_list_sta)
        Me.c_tab_std.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte), True)
        Me.c_tab_std.Location = New System.Drawing.Point(4, 22)
        Me.c_tab_std.Name = "c_tab_std"
        Me.c_tab_std.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_std.Size = New System.Drawing.Size(138, 152)
        Me.c_tab_std.TabIndex = 0
        Me.c_tab_std.Text = "Standard"
        Me.c_tab_std.UseVisualStyleBackColor = True
        '
        'CtrColore
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_splcon1)
        Me.Name = "CtrColore"
        Me.Size = New System.Drawing.Size(486, 207)
        CType(Me.c_txt_r, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_txt_g, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_txt_b, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_txt_h, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_txt_s, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_txt_l, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_splcon1.Panel1.ResumeLayout(False)
        Me.c_splcon1.Panel2.ResumeLayout(False)
        Me.c_splcon1.ResumeLayout(False)
        Me.c_splcon2.Panel1.ResumeLayout(False)
        Me.c_splcon2.Panel2.ResumeLayout(False)
        Me.c_splcon2.Panel2.PerformLayout()
        Me.c_splcon2.ResumeLayout(False)
        Me.c_gb1.ResumeLayout(False)
        Me.c_gb1.PerformLayout()
        CType(Me.c_txt_a, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_gb2.ResumeLayout(False)
        Me.c_gb2.PerformLayout()
        Me.c_tab.ResumeLayout(False)
        Me.c_tab_web.ResumeLayout(False)
        Me.c_tab_aci.ResumeLayout(False)
        Me.c_tab_std.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_but_col As System.Windows.Forms.Button
    Friend WithEvents c_list_sta As System.Windows.Forms.ListBox
    Friend WithEvents c_list_web As System.Windows.Forms.ListBox
    Friend WithEvents c_col_dlg As System.Windows.Forms.ColorDialog
    Friend WithEvents c_ruo As MideVan.CtrRuotaColore
    Friend WithEvents c_txt_r As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_txt_g As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_txt_b As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_txt_h As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_txt_s As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_txt_l As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_txt_html As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents c_splcon1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents c_txt_a As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_tab As System.Windows.Forms.TabControl
    Friend WithEvents c_tab_std As System.Windows.Forms.TabPage
    Friend WithEvents c_tab_web As System.Windows.Forms.TabPage
    Friend WithEvents c_tab_aci As System.Windows.Forms.TabPage
    Friend WithEvents c_list_aci As System.Windows.Forms.ListBox
    Friend WithEvents c_splcon2 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_gb1 As System.Windows.Forms.GroupBox
    Friend WithEvents c_gb2 As System.Windows.Forms.GroupBox

End Class
