<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrNorNTC14gen08TabCap6p4pIV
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

    'NOTA: la procedura che segue è obbligatoria per Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.c_gri = New System.Windows.Forms.DataGridView
        Me.c_col_N = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.c_col_csi3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.c_col_csi4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.c_bs = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.c_gri, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_bs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'c_gri
        '
        Me.c_gri.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.c_gri.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.c_col_N, Me.c_col_csi3, Me.c_col_csi4})
        Me.c_gri.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_gri.Location = New System.Drawing.Point(0, 0)
        Me.c_gri.Name = "c_gri"
        Me.c_gri.Size = New System.Drawing.Size(184, 200)
        Me.c_gri.TabIndex = 0
        '
        'c_col_N
        '
        Me.c_col_N.HeaderText = "N"
        Me.c_col_N.Name = "c_col_N"
        Me.c_col_N.Width = 40
        '
        'c_col_csi3
        '
        Me.c_col_csi3.HeaderText = "Csi3"
        Me.c_col_csi3.Name = "c_col_csi3"
        Me.c_col_csi3.Width = 50
        '
        'c_col_csi4
        '
        Me.c_col_csi4.HeaderText = "Csi4"
        Me.c_col_csi4.Name = "c_col_csi4"
        Me.c_col_csi4.Width = 50
        '
        'CtrNorNTC14gen08TabCap6p4pIV
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_gri)
        Me.Name = "CtrNorNTC14gen08TabCap6p4pIV"
        Me.Size = New System.Drawing.Size(184, 200)
        CType(Me.c_gri, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_bs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_gri As System.Windows.Forms.DataGridView
    Friend WithEvents c_col_N As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_col_csi3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_col_csi4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_bs As System.Windows.Forms.BindingSource

End Class
