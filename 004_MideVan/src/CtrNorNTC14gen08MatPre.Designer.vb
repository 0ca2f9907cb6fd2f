<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrNorNTC14gen08MatPre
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrNorNTC14gen08MatPre))
        Me.c_tlc = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.c_eud = New MideVan.CtrNumero
        Me.Label10 = New System.Windows.Forms.Label
        Me.c_eyd = New MideVan.CtrNumero
        Me.Label9 = New System.Windows.Forms.Label
        Me.c_es = New MideVan.CtrNumero
        Me.Label8 = New System.Windows.Forms.Label
        Me.c_fyd = New MideVan.CtrNumero
        Me.Label7 = New System.Windows.Forms.Label
        Me.c_gs = New MideVan.CtrNumero
        Me.Label5 = New System.Windows.Forms.Label
        Me.c_euk = New MideVan.CtrNumero
        Me.Label3 = New System.Windows.Forms.Label
        Me.c_ftk = New MideVan.CtrNumero
        Me.c_fyk_lab0 = New System.Windows.Forms.Label
        Me.c_fyk = New MideVan.CtrNumero
        Me.Label2 = New System.Windows.Forms.Label
        Me.c_nom = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.c_cla = New System.Windows.Forms.ComboBox
        Me.c_fyk_lab1 = New System.Windows.Forms.Label
        Me.c_fyk_lab2 = New System.Windows.Forms.Label
        Me.c_fyk_lab3 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.c_tool = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'c_tlc
        '
        Me.c_tlc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_tlc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_tlc.FormattingEnabled = True
        Me.c_tlc.Location = New System.Drawing.Point(6, 56)
        Me.c_tlc.Name = "c_tlc"
        Me.c_tlc.Size = New System.Drawing.Size(193, 21)
        Me.c_tlc.TabIndex = 53
        Me.c_tool.SetToolTip(Me.c_tlc, "Diagramma di calcolo tensione-deformazione dell’acciaio (4.1.2.1.2.3)")
        '
        'Label11
        '
        Me.Label11.Image = CType(resources.GetObject("Label11.Image"), System.Drawing.Image)
        Me.Label11.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label11.Location = New System.Drawing.Point(3, 265)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(55, 20)
        Me.Label11.TabIndex = 52
        Me.c_tool.SetToolTip(Me.Label11, "Deformazione ultima di calcolo (4.1.2.1.2.3)")
        '
        'c_eud
        '
        Me.c_eud.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_eud.Location = New System.Drawing.Point(82, 265)
        Me.c_eud.Name = "c_eud"
        Me.c_eud.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1.0!)
        Me.c_eud.Size = New System.Drawing.Size(91, 20)
        Me.c_eud.TabIndex = 51
        Me.c_tool.SetToolTip(Me.c_eud, "Deformazione ultima di calcolo (4.1.2.1.2.3)")
        '
        'Label10
        '
        Me.Label10.Image = CType(resources.GetObject("Label10.Image"), System.Drawing.Image)
        Me.Label10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label10.Location = New System.Drawing.Point(3, 239)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(55, 20)
        Me.Label10.TabIndex = 50
        Me.c_tool.SetToolTip(Me.Label10, "Deformazione a snervamento di calcolo (4.1.2.1.2.3)")
        '
        'c_eyd
        '
        Me.c_eyd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_eyd.Location = New System.Drawing.Point(82, 239)
        Me.c_eyd.Name = "c_eyd"
        Me.c_eyd.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1.0!)
        Me.c_eyd.Size = New System.Drawing.Size(91, 20)
        Me.c_eyd.TabIndex = 49
        Me.c_tool.SetToolTip(Me.c_eyd, "Deformazione a snervamento di calcolo (4.1.2.1.2.3)")
        '
        'Label9
        '
        Me.Label9.Image = CType(resources.GetObject("Label9.Image"), System.Drawing.Image)
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.Location = New System.Drawing.Point(3, 213)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(55, 20)
        Me.Label9.TabIndex = 48
        Me.c_tool.SetToolTip(Me.Label9, "Modulo elastico")
        '
        'c_es
        '
        Me.c_es.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_es.Location = New System.Drawing.Point(82, 213)
        Me.c_es.Name = "c_es"
        Me.c_es.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1.0!)
        Me.c_es.Size = New System.Drawing.Size(117, 20)
        Me.c_es.TabIndex = 47
        Me.c_tool.SetToolTip(Me.c_es, "Modulo elastico")
        '
        'Label8
        '
        Me.Label8.Image = CType(resources.GetObject("Label8.Image"), System.Drawing.Image)
        Me.Label8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Location = New System.Drawing.Point(3, 187)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 20)
        Me.Label8.TabIndex = 46
        Me.c_tool.SetToolTip(Me.Label8, "Resistenza di calcolo dell’acciaio (4.1.2.1.1.3)")
        '
        'c_fyd
        '
        Me.c_fyd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fyd.Location = New System.Drawing.Point(82, 187)
        Me.c_fyd.Name = "c_fyd"
        Me.c_fyd.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1.0!)
        Me.c_fyd.Size = New System.Drawing.Size(117, 20)
        Me.c_fyd.TabIndex = 45
        Me.c_tool.SetToolTip(Me.c_fyd, "Resistenza di calcolo dell’acciaio (4.1.2.1.1.3)")
        '
        'Label7
        '
        Me.Label7.Image = CType(resources.GetObject("Label7.Image"), System.Drawing.Image)
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Location = New System.Drawing.Point(3, 161)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 20)
        Me.Label7.TabIndex = 44
        Me.c_tool.SetToolTip(Me.Label7, "Coefficiente parziale di sicurezza (4.1.2.1.1.3)")
        '
        'c_gs
        '
        Me.c_gs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gs.Location = New System.Drawing.Point(82, 161)
        Me.c_gs.Name = "c_gs"
        Me.c_gs.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1.0!)
        Me.c_gs.Size = New System.Drawing.Size(117, 20)
        Me.c_gs.TabIndex = 43
        Me.c_tool.SetToolTip(Me.c_gs, "Coefficiente parziale di sicurezza (4.1.2.1.1.3)")
        '
        'Label5
        '
        Me.Label5.Image = CType(resources.GetObject("Label5.Image"), System.Drawing.Image)
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Location = New System.Drawing.Point(3, 135)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 20)
        Me.Label5.TabIndex = 40
        Me.c_tool.SetToolTip(Me.Label5, "Deformazione caratteristica di rottura (11.3.3.2)")
        '
        'c_euk
        '
        Me.c_euk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_euk.Location = New System.Drawing.Point(82, 135)
        Me.c_euk.Name = "c_euk"
        Me.c_euk.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1.0!)
        Me.c_euk.Size = New System.Drawing.Size(91, 20)
        Me.c_euk.TabIndex = 39
        Me.c_tool.SetToolTip(Me.c_euk, "Deformazione caratteristica di rottura (11.3.3.2)")
        '
        'Label3
        '
        Me.Label3.Image = CType(resources.GetObject("Label3.Image"), System.Drawing.Image)
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Location = New System.Drawing.Point(3, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 20)
        Me.Label3.TabIndex = 38
        Me.c_tool.SetToolTip(Me.Label3, "Tensione caratteristica di rottura (11.3.3.2)")
        '
        'c_ftk
        '
        Me.c_ftk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ftk.Location = New System.Drawing.Point(82, 109)
        Me.c_ftk.Name = "c_ftk"
        Me.c_ftk.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1.0!)
        Me.c_ftk.Size = New System.Drawing.Size(117, 20)
        Me.c_ftk.TabIndex = 37
        Me.c_tool.SetToolTip(Me.c_ftk, "Tensione caratteristica di rottura (11.3.3.2)")
        '
        'c_fyk_lab0
        '
        Me.c_fyk_lab0.Image = CType(resources.GetObject("c_fyk_lab0.Image"), System.Drawing.Image)
        Me.c_fyk_lab0.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fyk_lab0.Location = New System.Drawing.Point(3, 83)
        Me.c_fyk_lab0.Name = "c_fyk_lab0"
        Me.c_fyk_lab0.Size = New System.Drawing.Size(70, 20)
        Me.c_fyk_lab0.TabIndex = 36
        '
        'c_fyk
        '
        Me.c_fyk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fyk.Location = New System.Drawing.Point(82, 83)
        Me.c_fyk.Name = "c_fyk"
        Me.c_fyk.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1.0!)
        Me.c_fyk.Size = New System.Drawing.Size(117, 20)
        Me.c_fyk.TabIndex = 35
        Me.c_tool.SetToolTip(Me.c_fyk, "Tensione caratteristica di snervamento (11.3.3.2)")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Descrizione"
        Me.c_tool.SetToolTip(Me.Label2, "Descrizione o nome identificativo")
        '
        'c_nom
        '
        Me.c_nom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_nom.Location = New System.Drawing.Point(82, 30)
        Me.c_nom.Name = "c_nom"
        Me.c_nom.Size = New System.Drawing.Size(117, 20)
        Me.c_nom.TabIndex = 33
        Me.c_tool.SetToolTip(Me.c_nom, "Descrizione o nome identificativo")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "Classe"
        Me.c_tool.SetToolTip(Me.Label1, "Classe di resistenza")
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
        Me.c_cla.TabIndex = 31
        Me.c_tool.SetToolTip(Me.c_cla, "Classe di resistenza")
        '
        'c_fyk_lab1
        '
        Me.c_fyk_lab1.Image = CType(resources.GetObject("c_fyk_lab1.Image"), System.Drawing.Image)
        Me.c_fyk_lab1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fyk_lab1.Location = New System.Drawing.Point(3, 83)
        Me.c_fyk_lab1.Name = "c_fyk_lab1"
        Me.c_fyk_lab1.Size = New System.Drawing.Size(70, 20)
        Me.c_fyk_lab1.TabIndex = 54
        '
        'c_fyk_lab2
        '
        Me.c_fyk_lab2.Image = CType(resources.GetObject("c_fyk_lab2.Image"), System.Drawing.Image)
        Me.c_fyk_lab2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fyk_lab2.Location = New System.Drawing.Point(3, 83)
        Me.c_fyk_lab2.Name = "c_fyk_lab2"
        Me.c_fyk_lab2.Size = New System.Drawing.Size(70, 20)
        Me.c_fyk_lab2.TabIndex = 55
        '
        'c_fyk_lab3
        '
        Me.c_fyk_lab3.Image = CType(resources.GetObject("c_fyk_lab3.Image"), System.Drawing.Image)
        Me.c_fyk_lab3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fyk_lab3.Location = New System.Drawing.Point(3, 83)
        Me.c_fyk_lab3.Name = "c_fyk_lab3"
        Me.c_fyk_lab3.Size = New System.Drawing.Size(70, 20)
        Me.c_fyk_lab3.TabIndex = 56
        Me.c_tool.SetToolTip(Me.c_fyk_lab3, "Tensione caratteristica di snervamento (11.3.3.2)")
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(179, 137)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(15, 13)
        Me.Label12.TabIndex = 57
        Me.Label12.Text = "%"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(179, 241)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(15, 13)
        Me.Label4.TabIndex = 58
        Me.Label4.Text = "%"
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(179, 267)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(15, 13)
        Me.Label6.TabIndex = 59
        Me.Label6.Text = "%"
        '
        'CtrNorNTC14gen08MatPre
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.c_fyk_lab3)
        Me.Controls.Add(Me.c_fyk_lab2)
        Me.Controls.Add(Me.c_fyk_lab1)
        Me.Controls.Add(Me.c_tlc)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.c_eud)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.c_eyd)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.c_es)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.c_fyd)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.c_gs)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.c_euk)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.c_ftk)
        Me.Controls.Add(Me.c_fyk_lab0)
        Me.Controls.Add(Me.c_fyk)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.c_nom)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.c_cla)
        Me.Name = "CtrNorNTC14gen08MatPre"
        Me.Size = New System.Drawing.Size(202, 294)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_tlc As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents c_eud As MideVan.CtrNumero
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents c_eyd As MideVan.CtrNumero
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents c_es As MideVan.CtrNumero
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents c_fyd As MideVan.CtrNumero
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents c_gs As MideVan.CtrNumero
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_euk As MideVan.CtrNumero
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents c_ftk As MideVan.CtrNumero
    Friend WithEvents c_fyk_lab0 As System.Windows.Forms.Label
    Friend WithEvents c_fyk As MideVan.CtrNumero
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_nom As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_cla As System.Windows.Forms.ComboBox
    Friend WithEvents c_fyk_lab1 As System.Windows.Forms.Label
    Friend WithEvents c_fyk_lab2 As System.Windows.Forms.Label
    Friend WithEvents c_fyk_lab3 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents c_tool As System.Windows.Forms.ToolTip

End Class
