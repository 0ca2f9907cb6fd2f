<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrPaloCurvaTrasf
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrPaloCurvaTrasf))
        Me.c_spl0 = New System.Windows.Forms.SplitContainer()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_nome = New System.Windows.Forms.TextBox()
        Me.c_cad = New MideVan.CtrMiniCad()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.c_pt_eli = New System.Windows.Forms.Button()
        Me.c_pt_agg = New System.Windows.Forms.Button()
        Me.c_pt_svu = New System.Windows.Forms.Button()
        Me.c_pt = New MideVan.CtrGriStringhe()
        Me.c_spl0.Panel1.SuspendLayout()
        Me.c_spl0.Panel2.SuspendLayout()
        Me.c_spl0.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'c_spl0
        '
        Me.c_spl0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spl0.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.c_spl0.Location = New System.Drawing.Point(0, 0)
        Me.c_spl0.Name = "c_spl0"
        '
        'c_spl0.Panel1
        '
        Me.c_spl0.Panel1.Controls.Add(Me.c_cad)
        Me.c_spl0.Panel1.Controls.Add(Me.Panel1)
        '
        'c_spl0.Panel2
        '
        Me.c_spl0.Panel2.Controls.Add(Me.Label6)
        Me.c_spl0.Panel2.Controls.Add(Me.c_pt_eli)
        Me.c_spl0.Panel2.Controls.Add(Me.c_pt_agg)
        Me.c_spl0.Panel2.Controls.Add(Me.c_pt_svu)
        Me.c_spl0.Panel2.Controls.Add(Me.c_pt)
        Me.c_spl0.Size = New System.Drawing.Size(578, 457)
        Me.c_spl0.SplitterDistance = 322
        Me.c_spl0.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.c_nome)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(322, 29)
        Me.Panel1.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Nome:"
        '
        'c_nome
        '
        Me.c_nome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_nome.Location = New System.Drawing.Point(57, 5)
        Me.c_nome.Name = "c_nome"
        Me.c_nome.Size = New System.Drawing.Size(262, 20)
        Me.c_nome.TabIndex = 0
        '
        'c_cad
        '
        Me.c_cad.BackColor = System.Drawing.SystemColors.Window
        Me.c_cad.CadSoloLimitiTZ = False
        Me.c_cad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cad.Location = New System.Drawing.Point(0, 29)
        Me.c_cad.Name = "c_cad"
        Me.c_cad.Size = New System.Drawing.Size(322, 428)
        Me.c_cad.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(4, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(110, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "        Elenco dei punti:"
        '
        'c_pt_eli
        '
        Me.c_pt_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_pt_eli.Image = CType(resources.GetObject("c_pt_eli.Image"), System.Drawing.Image)
        Me.c_pt_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_pt_eli.Location = New System.Drawing.Point(88, 431)
        Me.c_pt_eli.Name = "c_pt_eli"
        Me.c_pt_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_pt_eli.TabIndex = 15
        Me.c_pt_eli.Text = "    Elimina"
        Me.c_pt_eli.UseVisualStyleBackColor = True
        '
        'c_pt_agg
        '
        Me.c_pt_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_pt_agg.Image = CType(resources.GetObject("c_pt_agg.Image"), System.Drawing.Image)
        Me.c_pt_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_pt_agg.Location = New System.Drawing.Point(7, 431)
        Me.c_pt_agg.Name = "c_pt_agg"
        Me.c_pt_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_pt_agg.TabIndex = 14
        Me.c_pt_agg.Text = "    Aggiungi"
        Me.c_pt_agg.UseVisualStyleBackColor = True
        '
        'c_pt_svu
        '
        Me.c_pt_svu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_pt_svu.Image = CType(resources.GetObject("c_pt_svu.Image"), System.Drawing.Image)
        Me.c_pt_svu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_pt_svu.Location = New System.Drawing.Point(169, 431)
        Me.c_pt_svu.Name = "c_pt_svu"
        Me.c_pt_svu.Size = New System.Drawing.Size(75, 23)
        Me.c_pt_svu.TabIndex = 16
        Me.c_pt_svu.Text = "    Svuota"
        Me.c_pt_svu.UseVisualStyleBackColor = True
        '
        'c_pt
        '
        Me.c_pt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_pt.AutoScroll = True
        Me.c_pt.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_pt.BackColor = System.Drawing.SystemColors.Window
        Me.c_pt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_pt.GriMostraSempreSelezione = True
        Me.c_pt.GriSelezioneTuttoAttiva = False
        Me.c_pt.Location = New System.Drawing.Point(4, 22)
        Me.c_pt.Name = "c_pt"
        Me.c_pt.Size = New System.Drawing.Size(245, 403)
        Me.c_pt.TabIndex = 13
        '
        'CtrPaloCurvaTrasf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_spl0)
        Me.Name = "CtrPaloCurvaTrasf"
        Me.Size = New System.Drawing.Size(578, 457)
        Me.c_spl0.Panel1.ResumeLayout(False)
        Me.c_spl0.Panel2.ResumeLayout(False)
        Me.c_spl0.Panel2.PerformLayout()
        Me.c_spl0.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_spl0 As SplitContainer
    Friend WithEvents Label6 As Label
    Friend WithEvents c_pt_eli As Button
    Friend WithEvents c_pt_agg As Button
    Friend WithEvents c_pt_svu As Button
    Friend WithEvents c_pt As CtrGriStringhe
    Friend WithEvents c_cad As CtrMiniCad
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents c_nome As TextBox
End Class
