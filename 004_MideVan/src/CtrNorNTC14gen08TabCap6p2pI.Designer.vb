<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrNorNTC14gen08TabCap6p2pI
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
    'Può essere fatta modifica mediante Progettazione Windows Form.  
    'Non farlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrNorNTC14gen08TabCap6p2pI))
        Me.c_equ_gg1f = New MideVan.CtrNumero()
        Me.c_str_gg1f = New MideVan.CtrNumero()
        Me.c_geo_gg1f = New MideVan.CtrNumero()
        Me.c_geo_gg1s = New MideVan.CtrNumero()
        Me.c_str_gg1s = New MideVan.CtrNumero()
        Me.c_equ_gg1s = New MideVan.CtrNumero()
        Me.c_geo_gg2s = New MideVan.CtrNumero()
        Me.c_str_gg2s = New MideVan.CtrNumero()
        Me.c_equ_gg2s = New MideVan.CtrNumero()
        Me.c_geo_gg2f = New MideVan.CtrNumero()
        Me.c_str_gg2f = New MideVan.CtrNumero()
        Me.c_equ_gg2f = New MideVan.CtrNumero()
        Me.c_geo_gqis = New MideVan.CtrNumero()
        Me.c_str_gqis = New MideVan.CtrNumero()
        Me.c_equ_gqis = New MideVan.CtrNumero()
        Me.c_geo_gqif = New MideVan.CtrNumero()
        Me.c_str_gqif = New MideVan.CtrNumero()
        Me.c_equ_gqif = New MideVan.CtrNumero()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.c_tablay = New System.Windows.Forms.TableLayoutPanel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.c_tablay.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_equ_gg1f
        '
        Me.c_equ_gg1f.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_equ_gg1f.Location = New System.Drawing.Point(63, 31)
        Me.c_equ_gg1f.Name = "c_equ_gg1f"
        Me.c_equ_gg1f.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_equ_gg1f.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_equ_gg1f.Size = New System.Drawing.Size(51, 20)
        Me.c_equ_gg1f.TabIndex = 0
        '
        'c_str_gg1f
        '
        Me.c_str_gg1f.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_str_gg1f.Location = New System.Drawing.Point(121, 31)
        Me.c_str_gg1f.Name = "c_str_gg1f"
        Me.c_str_gg1f.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_str_gg1f.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_str_gg1f.Size = New System.Drawing.Size(51, 20)
        Me.c_str_gg1f.TabIndex = 1
        '
        'c_geo_gg1f
        '
        Me.c_geo_gg1f.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_geo_gg1f.Location = New System.Drawing.Point(179, 31)
        Me.c_geo_gg1f.Name = "c_geo_gg1f"
        Me.c_geo_gg1f.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_geo_gg1f.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_geo_gg1f.Size = New System.Drawing.Size(52, 20)
        Me.c_geo_gg1f.TabIndex = 2
        '
        'c_geo_gg1s
        '
        Me.c_geo_gg1s.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_geo_gg1s.Location = New System.Drawing.Point(179, 57)
        Me.c_geo_gg1s.Name = "c_geo_gg1s"
        Me.c_geo_gg1s.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_geo_gg1s.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_geo_gg1s.Size = New System.Drawing.Size(52, 20)
        Me.c_geo_gg1s.TabIndex = 5
        '
        'c_str_gg1s
        '
        Me.c_str_gg1s.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_str_gg1s.Location = New System.Drawing.Point(121, 57)
        Me.c_str_gg1s.Name = "c_str_gg1s"
        Me.c_str_gg1s.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_str_gg1s.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_str_gg1s.Size = New System.Drawing.Size(51, 20)
        Me.c_str_gg1s.TabIndex = 4
        '
        'c_equ_gg1s
        '
        Me.c_equ_gg1s.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_equ_gg1s.Location = New System.Drawing.Point(63, 57)
        Me.c_equ_gg1s.Name = "c_equ_gg1s"
        Me.c_equ_gg1s.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_equ_gg1s.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_equ_gg1s.Size = New System.Drawing.Size(51, 20)
        Me.c_equ_gg1s.TabIndex = 3
        '
        'c_geo_gg2s
        '
        Me.c_geo_gg2s.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_geo_gg2s.Location = New System.Drawing.Point(179, 109)
        Me.c_geo_gg2s.Name = "c_geo_gg2s"
        Me.c_geo_gg2s.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_geo_gg2s.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_geo_gg2s.Size = New System.Drawing.Size(52, 20)
        Me.c_geo_gg2s.TabIndex = 11
        '
        'c_str_gg2s
        '
        Me.c_str_gg2s.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_str_gg2s.Location = New System.Drawing.Point(121, 109)
        Me.c_str_gg2s.Name = "c_str_gg2s"
        Me.c_str_gg2s.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_str_gg2s.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_str_gg2s.Size = New System.Drawing.Size(51, 20)
        Me.c_str_gg2s.TabIndex = 10
        '
        'c_equ_gg2s
        '
        Me.c_equ_gg2s.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_equ_gg2s.Location = New System.Drawing.Point(63, 109)
        Me.c_equ_gg2s.Name = "c_equ_gg2s"
        Me.c_equ_gg2s.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_equ_gg2s.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_equ_gg2s.Size = New System.Drawing.Size(51, 20)
        Me.c_equ_gg2s.TabIndex = 9
        '
        'c_geo_gg2f
        '
        Me.c_geo_gg2f.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_geo_gg2f.Location = New System.Drawing.Point(179, 83)
        Me.c_geo_gg2f.Name = "c_geo_gg2f"
        Me.c_geo_gg2f.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_geo_gg2f.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_geo_gg2f.Size = New System.Drawing.Size(52, 20)
        Me.c_geo_gg2f.TabIndex = 8
        '
        'c_str_gg2f
        '
        Me.c_str_gg2f.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_str_gg2f.Location = New System.Drawing.Point(121, 83)
        Me.c_str_gg2f.Name = "c_str_gg2f"
        Me.c_str_gg2f.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_str_gg2f.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_str_gg2f.Size = New System.Drawing.Size(51, 20)
        Me.c_str_gg2f.TabIndex = 7
        '
        'c_equ_gg2f
        '
        Me.c_equ_gg2f.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_equ_gg2f.Location = New System.Drawing.Point(63, 83)
        Me.c_equ_gg2f.Name = "c_equ_gg2f"
        Me.c_equ_gg2f.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_equ_gg2f.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_equ_gg2f.Size = New System.Drawing.Size(51, 20)
        Me.c_equ_gg2f.TabIndex = 6
        '
        'c_geo_gqis
        '
        Me.c_geo_gqis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_geo_gqis.Location = New System.Drawing.Point(179, 161)
        Me.c_geo_gqis.Name = "c_geo_gqis"
        Me.c_geo_gqis.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_geo_gqis.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_geo_gqis.Size = New System.Drawing.Size(52, 20)
        Me.c_geo_gqis.TabIndex = 17
        '
        'c_str_gqis
        '
        Me.c_str_gqis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_str_gqis.Location = New System.Drawing.Point(121, 161)
        Me.c_str_gqis.Name = "c_str_gqis"
        Me.c_str_gqis.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_str_gqis.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_str_gqis.Size = New System.Drawing.Size(51, 20)
        Me.c_str_gqis.TabIndex = 16
        '
        'c_equ_gqis
        '
        Me.c_equ_gqis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_equ_gqis.Location = New System.Drawing.Point(63, 161)
        Me.c_equ_gqis.Name = "c_equ_gqis"
        Me.c_equ_gqis.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_equ_gqis.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_equ_gqis.Size = New System.Drawing.Size(51, 20)
        Me.c_equ_gqis.TabIndex = 15
        '
        'c_geo_gqif
        '
        Me.c_geo_gqif.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_geo_gqif.Location = New System.Drawing.Point(179, 135)
        Me.c_geo_gqif.Name = "c_geo_gqif"
        Me.c_geo_gqif.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_geo_gqif.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_geo_gqif.Size = New System.Drawing.Size(52, 20)
        Me.c_geo_gqif.TabIndex = 14
        '
        'c_str_gqif
        '
        Me.c_str_gqif.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_str_gqif.Location = New System.Drawing.Point(121, 135)
        Me.c_str_gqif.Name = "c_str_gqif"
        Me.c_str_gqif.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_str_gqif.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_str_gqif.Size = New System.Drawing.Size(51, 20)
        Me.c_str_gqif.TabIndex = 13
        '
        'c_equ_gqif
        '
        Me.c_equ_gqif.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_equ_gqif.Location = New System.Drawing.Point(63, 135)
        Me.c_equ_gqif.Name = "c_equ_gqif"
        Me.c_equ_gqif.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_equ_gqif.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_equ_gqif.Size = New System.Drawing.Size(51, 20)
        Me.c_equ_gqif.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label1.Location = New System.Drawing.Point(63, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 25)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "EQU"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label2.Location = New System.Drawing.Point(121, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 25)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "STR (A1)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label3.Location = New System.Drawing.Point(179, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 25)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "GEO (A2)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'c_tablay
        '
        Me.c_tablay.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.c_tablay.ColumnCount = 4
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.Controls.Add(Me.Label9, 0, 6)
        Me.c_tablay.Controls.Add(Me.Label8, 0, 5)
        Me.c_tablay.Controls.Add(Me.Label7, 0, 4)
        Me.c_tablay.Controls.Add(Me.Label5, 0, 2)
        Me.c_tablay.Controls.Add(Me.Label4, 0, 1)
        Me.c_tablay.Controls.Add(Me.c_equ_gqif, 1, 5)
        Me.c_tablay.Controls.Add(Me.c_equ_gg2s, 1, 4)
        Me.c_tablay.Controls.Add(Me.c_equ_gg2f, 1, 3)
        Me.c_tablay.Controls.Add(Me.c_equ_gqis, 1, 6)
        Me.c_tablay.Controls.Add(Me.c_equ_gg1s, 1, 2)
        Me.c_tablay.Controls.Add(Me.c_equ_gg1f, 1, 1)
        Me.c_tablay.Controls.Add(Me.c_str_gqis, 2, 6)
        Me.c_tablay.Controls.Add(Me.c_str_gqif, 2, 5)
        Me.c_tablay.Controls.Add(Me.c_str_gg2s, 2, 4)
        Me.c_tablay.Controls.Add(Me.c_str_gg2f, 2, 3)
        Me.c_tablay.Controls.Add(Me.c_str_gg1s, 2, 2)
        Me.c_tablay.Controls.Add(Me.c_str_gg1f, 2, 1)
        Me.c_tablay.Controls.Add(Me.c_geo_gqis, 3, 6)
        Me.c_tablay.Controls.Add(Me.c_geo_gqif, 3, 5)
        Me.c_tablay.Controls.Add(Me.c_geo_gg2s, 3, 4)
        Me.c_tablay.Controls.Add(Me.c_geo_gg2f, 3, 3)
        Me.c_tablay.Controls.Add(Me.c_geo_gg1s, 3, 2)
        Me.c_tablay.Controls.Add(Me.c_geo_gg1f, 3, 1)
        Me.c_tablay.Controls.Add(Me.Label3, 3, 0)
        Me.c_tablay.Controls.Add(Me.Label2, 2, 0)
        Me.c_tablay.Controls.Add(Me.Label1, 1, 0)
        Me.c_tablay.Controls.Add(Me.Label6, 0, 3)
        Me.c_tablay.Controls.Add(Me.Label10, 0, 0)
        Me.c_tablay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tablay.Location = New System.Drawing.Point(0, 0)
        Me.c_tablay.Name = "c_tablay"
        Me.c_tablay.Padding = New System.Windows.Forms.Padding(1)
        Me.c_tablay.RowCount = 7
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.c_tablay.Size = New System.Drawing.Size(236, 187)
        Me.c_tablay.TabIndex = 21
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Image = CType(resources.GetObject("Label9.Image"), System.Drawing.Image)
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.Location = New System.Drawing.Point(5, 158)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 27)
        Me.Label9.TabIndex = 22
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Image = CType(resources.GetObject("Label8.Image"), System.Drawing.Image)
        Me.Label8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Location = New System.Drawing.Point(5, 132)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 25)
        Me.Label8.TabIndex = 22
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Image = CType(resources.GetObject("Label7.Image"), System.Drawing.Image)
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Location = New System.Drawing.Point(5, 106)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 25)
        Me.Label7.TabIndex = 22
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Image = CType(resources.GetObject("Label5.Image"), System.Drawing.Image)
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Location = New System.Drawing.Point(5, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 25)
        Me.Label5.TabIndex = 23
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Image = CType(resources.GetObject("Label4.Image"), System.Drawing.Image)
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Location = New System.Drawing.Point(5, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 25)
        Me.Label4.TabIndex = 22
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(5, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 25)
        Me.Label6.TabIndex = 24
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Location = New System.Drawing.Point(5, 2)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(51, 25)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "Simbolo"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CtrNorNTC14gen08TabCap6p2pI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_tablay)
        Me.Name = "CtrNorNTC14gen08TabCap6p2pI"
        Me.Size = New System.Drawing.Size(236, 187)
        Me.c_tablay.ResumeLayout(False)
        Me.c_tablay.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_equ_gg1f As MideVan.CtrNumero
    Friend WithEvents c_str_gg1f As MideVan.CtrNumero
    Friend WithEvents c_geo_gg1f As MideVan.CtrNumero
    Friend WithEvents c_geo_gg1s As MideVan.CtrNumero
    Friend WithEvents c_str_gg1s As MideVan.CtrNumero
    Friend WithEvents c_equ_gg1s As MideVan.CtrNumero
    Friend WithEvents c_geo_gg2s As MideVan.CtrNumero
    Friend WithEvents c_str_gg2s As MideVan.CtrNumero
    Friend WithEvents c_equ_gg2s As MideVan.CtrNumero
    Friend WithEvents c_geo_gg2f As MideVan.CtrNumero
    Friend WithEvents c_str_gg2f As MideVan.CtrNumero
    Friend WithEvents c_equ_gg2f As MideVan.CtrNumero
    Friend WithEvents c_geo_gqis As MideVan.CtrNumero
    Friend WithEvents c_str_gqis As MideVan.CtrNumero
    Friend WithEvents c_equ_gqis As MideVan.CtrNumero
    Friend WithEvents c_geo_gqif As MideVan.CtrNumero
    Friend WithEvents c_str_gqif As MideVan.CtrNumero
    Friend WithEvents c_equ_gqif As MideVan.CtrNumero
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents c_tablay As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label

End Class
