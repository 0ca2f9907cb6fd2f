<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrProvaSpt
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrProvaSpt))
        Me.c_spt_dati = New MideVan.CtrGriStringhe()
        Me.c_splc0 = New System.Windows.Forms.SplitContainer()
        Me.c_spt_ds = New MideVan.CtrDatiStrumentoSpt()
        Me.c_lab_ds = New System.Windows.Forms.Label()
        Me.c_lab_dati = New System.Windows.Forms.Label()
        CType(Me.c_splc0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_splc0.Panel1.SuspendLayout()
        Me.c_splc0.Panel2.SuspendLayout()
        Me.c_splc0.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_spt_dati
        '
        Me.c_spt_dati.AutoScroll = True
        Me.c_spt_dati.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_spt_dati.BackColor = System.Drawing.SystemColors.Window
        Me.c_spt_dati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spt_dati.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_spt_dati.GriAttivaCSV = True
        Me.c_spt_dati.Location = New System.Drawing.Point(0, 15)
        Me.c_spt_dati.Name = "c_spt_dati"
        Me.c_spt_dati.Size = New System.Drawing.Size(300, 263)
        Me.c_spt_dati.TabIndex = 3
        '
        'c_splc0
        '
        Me.c_splc0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_splc0.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.c_splc0.Location = New System.Drawing.Point(0, 0)
        Me.c_splc0.Name = "c_splc0"
        Me.c_splc0.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'c_splc0.Panel1
        '
        Me.c_splc0.Panel1.Controls.Add(Me.c_spt_ds)
        Me.c_splc0.Panel1.Controls.Add(Me.c_lab_ds)
        '
        'c_splc0.Panel2
        '
        Me.c_splc0.Panel2.Controls.Add(Me.c_spt_dati)
        Me.c_splc0.Panel2.Controls.Add(Me.c_lab_dati)
        Me.c_splc0.Size = New System.Drawing.Size(300, 450)
        Me.c_splc0.SplitterDistance = 168
        Me.c_splc0.TabIndex = 6
        '
        'c_spt_ds
        '
        Me.c_spt_ds.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spt_ds.Location = New System.Drawing.Point(0, 15)
        Me.c_spt_ds.Name = "c_spt_ds"
        Me.c_spt_ds.Size = New System.Drawing.Size(300, 153)
        Me.c_spt_ds.TabIndex = 2
        '
        'c_lab_ds
        '
        Me.c_lab_ds.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.c_lab_ds.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_lab_ds.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.c_lab_ds.Image = CType(resources.GetObject("c_lab_ds.Image"), System.Drawing.Image)
        Me.c_lab_ds.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_lab_ds.Location = New System.Drawing.Point(0, 0)
        Me.c_lab_ds.Name = "c_lab_ds"
        Me.c_lab_ds.Size = New System.Drawing.Size(300, 15)
        Me.c_lab_ds.TabIndex = 0
        Me.c_lab_ds.Text = "        Dati dello strumento"
        Me.c_lab_ds.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_lab_dati
        '
        Me.c_lab_dati.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.c_lab_dati.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_lab_dati.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.c_lab_dati.Image = CType(resources.GetObject("c_lab_dati.Image"), System.Drawing.Image)
        Me.c_lab_dati.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_lab_dati.Location = New System.Drawing.Point(0, 0)
        Me.c_lab_dati.Name = "c_lab_dati"
        Me.c_lab_dati.Size = New System.Drawing.Size(300, 15)
        Me.c_lab_dati.TabIndex = 5
        Me.c_lab_dati.Text = "        Elenco delle letture"
        Me.c_lab_dati.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CtrProvaSpt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_splc0)
        Me.Name = "CtrProvaSpt"
        Me.Size = New System.Drawing.Size(300, 450)
        Me.c_splc0.Panel1.ResumeLayout(False)
        Me.c_splc0.Panel2.ResumeLayout(False)
        CType(Me.c_splc0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_splc0.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_spt_ds As MideVan.CtrDatiStrumentoSpt
    Friend WithEvents c_spt_dati As MideVan.CtrGriStringhe
    Friend WithEvents c_splc0 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_lab_ds As System.Windows.Forms.Label
    Friend WithEvents c_lab_dati As System.Windows.Forms.Label

End Class
