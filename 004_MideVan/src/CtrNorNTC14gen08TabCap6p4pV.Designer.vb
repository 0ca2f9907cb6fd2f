<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrNorNTC14gen08TabCap6p4pV
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.c_gri = New System.Windows.Forms.DataGridView
        Me.c_col_N = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.c_col_csi5 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.c_col_csi6 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.c_bs = New System.Windows.Forms.BindingSource(Me.components)
        CType(Me.c_gri, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_bs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'c_gri
        '
        Me.c_gri.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.c_gri.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.c_col_N, Me.c_col_csi5, Me.c_col_csi6})
        Me.c_gri.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_gri.Location = New System.Drawing.Point(0, 0)
        Me.c_gri.Name = "c_gri"
        Me.c_gri.Size = New System.Drawing.Size(184, 200)
        Me.c_gri.TabIndex = 1
        '
        'c_col_N
        '
        Me.c_col_N.HeaderText = "N"
        Me.c_col_N.Name = "c_col_N"
        Me.c_col_N.Width = 40
        '
        'c_col_csi5
        '
        Me.c_col_csi5.HeaderText = "Csi5"
        Me.c_col_csi5.Name = "c_col_csi5"
        Me.c_col_csi5.Width = 50
        '
        'c_col_csi6
        '
        Me.c_col_csi6.HeaderText = "Csi6"
        Me.c_col_csi6.Name = "c_col_csi6"
        Me.c_col_csi6.Width = 50
        '
        'CtrNorNTC14gen08TabCap6p4pV
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_gri)
        Me.Name = "CtrNorNTC14gen08TabCap6p4pV"
        Me.Size = New System.Drawing.Size(184, 200)
        CType(Me.c_gri, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_bs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_gri As System.Windows.Forms.DataGridView
    Friend WithEvents c_col_N As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_col_csi5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_col_csi6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_bs As System.Windows.Forms.BindingSource

End Class
