<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrTipoTerreno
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrTipoTerreno))
        Me.c_tab = New System.Windows.Forms.TabControl()
        Me.c_tab_ter = New System.Windows.Forms.TabPage()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_ter_sot = New System.Windows.Forms.ComboBox()
        Me.c_ter_gru = New System.Windows.Forms.ComboBox()
        Me.c_ter_cat = New System.Windows.Forms.ComboBox()
        Me.c_tab_roc = New System.Windows.Forms.TabPage()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_roc_con = New System.Windows.Forms.ComboBox()
        Me.c_roc_res = New System.Windows.Forms.ComboBox()
        Me.c_iml = New System.Windows.Forms.ImageList(Me.components)
        Me.c_tab.SuspendLayout()
        Me.c_tab_ter.SuspendLayout()
        Me.c_tab_roc.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_tab
        '
        Me.c_tab.Controls.Add(Me.c_tab_ter)
        Me.c_tab.Controls.Add(Me.c_tab_roc)
        Me.c_tab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tab.ImageList = Me.c_iml
        Me.c_tab.Location = New System.Drawing.Point(0, 0)
        Me.c_tab.Name = "c_tab"
        Me.c_tab.SelectedIndex = 0
        Me.c_tab.Size = New System.Drawing.Size(300, 128)
        Me.c_tab.TabIndex = 0
        '
        'c_tab_ter
        '
        Me.c_tab_ter.Controls.Add(Me.Label3)
        Me.c_tab_ter.Controls.Add(Me.Label2)
        Me.c_tab_ter.Controls.Add(Me.Label1)
        Me.c_tab_ter.Controls.Add(Me.c_ter_sot)
        Me.c_tab_ter.Controls.Add(Me.c_ter_gru)
        Me.c_tab_ter.Controls.Add(Me.c_ter_cat)
        Me.c_tab_ter.Location = New System.Drawing.Point(4, 22)
        Me.c_tab_ter.Name = "c_tab_ter"
        Me.c_tab_ter.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_ter.Size = New System.Drawing.Size(292, 102)
        Me.c_tab_ter.TabIndex = 0
        Me.c_tab_ter.Text = "Terreno"
        Me.c_tab_ter.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Sottogruppo"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Gruppo"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 78)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Categoria"
        '
        'c_ter_sot
        '
        Me.c_ter_sot.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ter_sot.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.c_ter_sot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_ter_sot.FormattingEnabled = True
        Me.c_ter_sot.ItemHeight = 30
        Me.c_ter_sot.Location = New System.Drawing.Point(85, 6)
        Me.c_ter_sot.Name = "c_ter_sot"
        Me.c_ter_sot.Size = New System.Drawing.Size(201, 36)
        Me.c_ter_sot.TabIndex = 2
        '
        'c_ter_gru
        '
        Me.c_ter_gru.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ter_gru.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_ter_gru.Enabled = False
        Me.c_ter_gru.FormattingEnabled = True
        Me.c_ter_gru.Location = New System.Drawing.Point(85, 48)
        Me.c_ter_gru.Name = "c_ter_gru"
        Me.c_ter_gru.Size = New System.Drawing.Size(201, 21)
        Me.c_ter_gru.TabIndex = 1
        '
        'c_ter_cat
        '
        Me.c_ter_cat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ter_cat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_ter_cat.Enabled = False
        Me.c_ter_cat.FormattingEnabled = True
        Me.c_ter_cat.Location = New System.Drawing.Point(85, 75)
        Me.c_ter_cat.Name = "c_ter_cat"
        Me.c_ter_cat.Size = New System.Drawing.Size(201, 21)
        Me.c_ter_cat.TabIndex = 0
        '
        'c_tab_roc
        '
        Me.c_tab_roc.Controls.Add(Me.Label4)
        Me.c_tab_roc.Controls.Add(Me.Label5)
        Me.c_tab_roc.Controls.Add(Me.c_roc_con)
        Me.c_tab_roc.Controls.Add(Me.c_roc_res)
        Me.c_tab_roc.Location = New System.Drawing.Point(4, 22)
        Me.c_tab_roc.Name = "c_tab_roc"
        Me.c_tab_roc.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_roc.Size = New System.Drawing.Size(292, 102)
        Me.c_tab_roc.TabIndex = 1
        Me.c_tab_roc.Text = "Roccia"
        Me.c_tab_roc.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Continuità"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(59, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Resistenza"
        '
        'c_roc_con
        '
        Me.c_roc_con.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_roc_con.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.c_roc_con.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_roc_con.FormattingEnabled = True
        Me.c_roc_con.ItemHeight = 55
        Me.c_roc_con.Location = New System.Drawing.Point(79, 33)
        Me.c_roc_con.Name = "c_roc_con"
        Me.c_roc_con.Size = New System.Drawing.Size(207, 61)
        Me.c_roc_con.TabIndex = 6
        '
        'c_roc_res
        '
        Me.c_roc_res.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_roc_res.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_roc_res.FormattingEnabled = True
        Me.c_roc_res.Location = New System.Drawing.Point(79, 6)
        Me.c_roc_res.Name = "c_roc_res"
        Me.c_roc_res.Size = New System.Drawing.Size(207, 21)
        Me.c_roc_res.TabIndex = 5
        '
        'c_iml
        '
        Me.c_iml.ImageStream = CType(resources.GetObject("c_iml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.c_iml.TransparentColor = System.Drawing.Color.Transparent
        Me.c_iml.Images.SetKeyName(0, "check2.png")
        '
        'CtrTipoTerreno
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_tab)
        Me.Name = "CtrTipoTerreno"
        Me.Size = New System.Drawing.Size(300, 128)
        Me.c_tab.ResumeLayout(False)
        Me.c_tab_ter.ResumeLayout(False)
        Me.c_tab_ter.PerformLayout()
        Me.c_tab_roc.ResumeLayout(False)
        Me.c_tab_roc.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_tab As System.Windows.Forms.TabControl
    Friend WithEvents c_tab_ter As System.Windows.Forms.TabPage
    Friend WithEvents c_tab_roc As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_ter_sot As System.Windows.Forms.ComboBox
    Friend WithEvents c_ter_gru As System.Windows.Forms.ComboBox
    Friend WithEvents c_ter_cat As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_roc_con As System.Windows.Forms.ComboBox
    Friend WithEvents c_roc_res As System.Windows.Forms.ComboBox
    Friend WithEvents c_iml As System.Windows.Forms.ImageList

End Class
