<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Vista3D
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Vista3D))
        Me.p_3D = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.bt_11 = New System.Windows.Forms.Button()
        Me.bt_9 = New System.Windows.Forms.Button()
        Me.bt_10 = New System.Windows.Forms.Button()
        Me.bt_8 = New System.Windows.Forms.Button()
        Me.bt_6 = New System.Windows.Forms.Button()
        Me.bt_1 = New System.Windows.Forms.Button()
        Me.bt_4 = New System.Windows.Forms.Button()
        Me.bt_3 = New System.Windows.Forms.Button()
        Me.bt_5 = New System.Windows.Forms.Button()
        Me.bt_7 = New System.Windows.Forms.Button()
        Me.bt_2 = New System.Windows.Forms.Button()
        Me.c_dirX = New MideVan.CtrMiniXna()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OttimizzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RotazionetastoCentraleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TraslazionetastoCentraleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SalvaImmagineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Chiudi3DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cb_vistaMan = New System.Windows.Forms.CheckBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cb_carichi = New System.Windows.Forms.CheckBox()
        Me.cb_assi = New System.Windows.Forms.CheckBox()
        Me.cb_ferri = New System.Windows.Forms.CheckBox()
        Me.cb_ferri_pieni = New System.Windows.Forms.CheckBox()
        Me.cb_mensola = New System.Windows.Forms.CheckBox()
        Me.cb_mens_trasp = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.p_3D.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'p_3D
        '
        Me.p_3D.BackColor = System.Drawing.Color.White
        Me.p_3D.Controls.Add(Me.Panel2)
        Me.p_3D.Controls.Add(Me.Panel1)
        Me.p_3D.Dock = System.Windows.Forms.DockStyle.Fill
        Me.p_3D.Location = New System.Drawing.Point(0, 0)
        Me.p_3D.Name = "p_3D"
        Me.p_3D.Size = New System.Drawing.Size(810, 657)
        Me.p_3D.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.bt_11)
        Me.Panel2.Controls.Add(Me.bt_9)
        Me.Panel2.Controls.Add(Me.bt_10)
        Me.Panel2.Controls.Add(Me.bt_8)
        Me.Panel2.Controls.Add(Me.bt_6)
        Me.Panel2.Controls.Add(Me.bt_1)
        Me.Panel2.Controls.Add(Me.bt_4)
        Me.Panel2.Controls.Add(Me.bt_3)
        Me.Panel2.Controls.Add(Me.bt_5)
        Me.Panel2.Controls.Add(Me.bt_7)
        Me.Panel2.Controls.Add(Me.bt_2)
        Me.Panel2.Controls.Add(Me.c_dirX)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(678, 657)
        Me.Panel2.TabIndex = 2
        '
        'bt_11
        '
        Me.bt_11.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_11.Image = CType(resources.GetObject("bt_11.Image"), System.Drawing.Image)
        Me.bt_11.Location = New System.Drawing.Point(642, 37)
        Me.bt_11.Name = "bt_11"
        Me.bt_11.Size = New System.Drawing.Size(33, 33)
        Me.bt_11.TabIndex = 14
        Me.bt_11.UseVisualStyleBackColor = True
        '
        'bt_9
        '
        Me.bt_9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_9.Image = CType(resources.GetObject("bt_9.Image"), System.Drawing.Image)
        Me.bt_9.Location = New System.Drawing.Point(572, 69)
        Me.bt_9.Name = "bt_9"
        Me.bt_9.Size = New System.Drawing.Size(39, 39)
        Me.bt_9.TabIndex = 19
        Me.bt_9.UseVisualStyleBackColor = True
        '
        'bt_10
        '
        Me.bt_10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_10.Image = CType(resources.GetObject("bt_10.Image"), System.Drawing.Image)
        Me.bt_10.Location = New System.Drawing.Point(642, 5)
        Me.bt_10.Name = "bt_10"
        Me.bt_10.Size = New System.Drawing.Size(33, 33)
        Me.bt_10.TabIndex = 13
        Me.bt_10.UseVisualStyleBackColor = True
        '
        'bt_8
        '
        Me.bt_8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_8.Image = CType(resources.GetObject("bt_8.Image"), System.Drawing.Image)
        Me.bt_8.Location = New System.Drawing.Point(577, 143)
        Me.bt_8.Name = "bt_8"
        Me.bt_8.Size = New System.Drawing.Size(29, 29)
        Me.bt_8.TabIndex = 18
        Me.bt_8.UseVisualStyleBackColor = True
        '
        'bt_6
        '
        Me.bt_6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_6.Image = CType(resources.GetObject("bt_6.Image"), System.Drawing.Image)
        Me.bt_6.Location = New System.Drawing.Point(646, 74)
        Me.bt_6.Name = "bt_6"
        Me.bt_6.Size = New System.Drawing.Size(29, 29)
        Me.bt_6.TabIndex = 17
        Me.bt_6.UseVisualStyleBackColor = True
        '
        'bt_1
        '
        Me.bt_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_1.Image = CType(resources.GetObject("bt_1.Image"), System.Drawing.Image)
        Me.bt_1.Location = New System.Drawing.Point(577, 5)
        Me.bt_1.Name = "bt_1"
        Me.bt_1.Size = New System.Drawing.Size(29, 29)
        Me.bt_1.TabIndex = 16
        Me.bt_1.UseVisualStyleBackColor = True
        '
        'bt_4
        '
        Me.bt_4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_4.Image = CType(resources.GetObject("bt_4.Image"), System.Drawing.Image)
        Me.bt_4.Location = New System.Drawing.Point(540, 72)
        Me.bt_4.Name = "bt_4"
        Me.bt_4.Size = New System.Drawing.Size(29, 33)
        Me.bt_4.TabIndex = 11
        Me.bt_4.UseVisualStyleBackColor = True
        '
        'bt_3
        '
        Me.bt_3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_3.Image = CType(resources.GetObject("bt_3.Image"), System.Drawing.Image)
        Me.bt_3.Location = New System.Drawing.Point(508, 74)
        Me.bt_3.Name = "bt_3"
        Me.bt_3.Size = New System.Drawing.Size(29, 29)
        Me.bt_3.TabIndex = 15
        Me.bt_3.UseVisualStyleBackColor = True
        '
        'bt_5
        '
        Me.bt_5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_5.Image = CType(resources.GetObject("bt_5.Image"), System.Drawing.Image)
        Me.bt_5.Location = New System.Drawing.Point(614, 72)
        Me.bt_5.Name = "bt_5"
        Me.bt_5.Size = New System.Drawing.Size(29, 33)
        Me.bt_5.TabIndex = 12
        Me.bt_5.UseVisualStyleBackColor = True
        '
        'bt_7
        '
        Me.bt_7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_7.Image = CType(resources.GetObject("bt_7.Image"), System.Drawing.Image)
        Me.bt_7.Location = New System.Drawing.Point(575, 111)
        Me.bt_7.Name = "bt_7"
        Me.bt_7.Size = New System.Drawing.Size(33, 29)
        Me.bt_7.TabIndex = 14
        Me.bt_7.UseVisualStyleBackColor = True
        '
        'bt_2
        '
        Me.bt_2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_2.Image = CType(resources.GetObject("bt_2.Image"), System.Drawing.Image)
        Me.bt_2.Location = New System.Drawing.Point(575, 37)
        Me.bt_2.Name = "bt_2"
        Me.bt_2.Size = New System.Drawing.Size(33, 29)
        Me.bt_2.TabIndex = 13
        Me.bt_2.UseVisualStyleBackColor = True
        '
        'c_dirX
        '
        Me.c_dirX.ContextMenuStrip = Me.ContextMenuStrip1
        Me.c_dirX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_dirX.Location = New System.Drawing.Point(0, 0)
        Me.c_dirX.MinimumSize = New System.Drawing.Size(4, 4)
        Me.c_dirX.Name = "c_dirX"
        Me.c_dirX.Size = New System.Drawing.Size(678, 657)
        Me.c_dirX.TabIndex = 0
        Me.c_dirX.XnaVtrTastiera = 50!
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OttimizzaToolStripMenuItem, Me.ToolStripSeparator1, Me.RotazionetastoCentraleToolStripMenuItem, Me.TraslazionetastoCentraleToolStripMenuItem, Me.ToolStripSeparator2, Me.SalvaImmagineToolStripMenuItem, Me.ToolStripSeparator3, Me.Chiudi3DToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(216, 132)
        '
        'OttimizzaToolStripMenuItem
        '
        Me.OttimizzaToolStripMenuItem.Image = CType(resources.GetObject("OttimizzaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OttimizzaToolStripMenuItem.Name = "OttimizzaToolStripMenuItem"
        Me.OttimizzaToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.OttimizzaToolStripMenuItem.Text = "Ottimizza"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(212, 6)
        '
        'RotazionetastoCentraleToolStripMenuItem
        '
        Me.RotazionetastoCentraleToolStripMenuItem.Image = CType(resources.GetObject("RotazionetastoCentraleToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RotazionetastoCentraleToolStripMenuItem.Name = "RotazionetastoCentraleToolStripMenuItem"
        Me.RotazionetastoCentraleToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.RotazionetastoCentraleToolStripMenuItem.Text = "Rotazione (tasto centrale)"
        '
        'TraslazionetastoCentraleToolStripMenuItem
        '
        Me.TraslazionetastoCentraleToolStripMenuItem.Image = CType(resources.GetObject("TraslazionetastoCentraleToolStripMenuItem.Image"), System.Drawing.Image)
        Me.TraslazionetastoCentraleToolStripMenuItem.Name = "TraslazionetastoCentraleToolStripMenuItem"
        Me.TraslazionetastoCentraleToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.TraslazionetastoCentraleToolStripMenuItem.Text = "Traslazione (tasto centrale)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(212, 6)
        '
        'SalvaImmagineToolStripMenuItem
        '
        Me.SalvaImmagineToolStripMenuItem.Image = CType(resources.GetObject("SalvaImmagineToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SalvaImmagineToolStripMenuItem.Name = "SalvaImmagineToolStripMenuItem"
        Me.SalvaImmagineToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.SalvaImmagineToolStripMenuItem.Text = "Salva Immagine"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(212, 6)
        '
        'Chiudi3DToolStripMenuItem
        '
        Me.Chiudi3DToolStripMenuItem.Image = CType(resources.GetObject("Chiudi3DToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Chiudi3DToolStripMenuItem.Name = "Chiudi3DToolStripMenuItem"
        Me.Chiudi3DToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.Chiudi3DToolStripMenuItem.Text = "Chiudi 3D"
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Button5)
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(678, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(132, 657)
        Me.Panel1.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Button10)
        Me.GroupBox1.Controls.Add(Me.CheckBox2)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 241)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(124, 50)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sfondo"
        '
        'Button10
        '
        Me.Button10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button10.BackColor = System.Drawing.Color.White
        Me.Button10.Image = CType(resources.GetObject("Button10.Image"), System.Drawing.Image)
        Me.Button10.Location = New System.Drawing.Point(71, 16)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(29, 29)
        Me.Button10.TabIndex = 10
        Me.Button10.UseVisualStyleBackColor = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.BackColor = System.Drawing.Color.Transparent
        Me.CheckBox2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckBox2.Location = New System.Drawing.Point(9, 21)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(56, 18)
        Me.CheckBox2.TabIndex = 9
        Me.CheckBox2.Text = "colore"
        Me.CheckBox2.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button5.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
        Me.Button5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button5.Location = New System.Drawing.Point(27, 621)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(85, 25)
        Me.Button5.TabIndex = 7
        Me.Button5.Text = "       Chiudi 3D"
        Me.Button5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button5.UseVisualStyleBackColor = False
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox4.Controls.Add(Me.cb_vistaMan)
        Me.GroupBox4.Controls.Add(Me.Button4)
        Me.GroupBox4.Controls.Add(Me.Button6)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(3, 117)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(124, 118)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Mouse "
        '
        'cb_vistaMan
        '
        Me.cb_vistaMan.AutoSize = True
        Me.cb_vistaMan.BackColor = System.Drawing.Color.Transparent
        Me.cb_vistaMan.Checked = True
        Me.cb_vistaMan.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_vistaMan.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_vistaMan.Location = New System.Drawing.Point(20, 97)
        Me.cb_vistaMan.Name = "cb_vistaMan"
        Me.cb_vistaMan.Size = New System.Drawing.Size(83, 18)
        Me.cb_vistaMan.TabIndex = 9
        Me.cb_vistaMan.Text = "menu azioni"
        Me.cb_vistaMan.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Transparent
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.Location = New System.Drawing.Point(67, 55)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(37, 37)
        Me.Button4.TabIndex = 2
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.Transparent
        Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
        Me.Button6.Location = New System.Drawing.Point(24, 55)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(37, 37)
        Me.Button6.TabIndex = 0
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 47)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "comandi Tasto Centrale Mouse (assegnabili anche tramite ""barra spazio"")"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.cb_carichi)
        Me.GroupBox3.Controls.Add(Me.cb_assi)
        Me.GroupBox3.Controls.Add(Me.cb_ferri)
        Me.GroupBox3.Controls.Add(Me.cb_ferri_pieni)
        Me.GroupBox3.Controls.Add(Me.cb_mensola)
        Me.GroupBox3.Controls.Add(Me.cb_mens_trasp)
        Me.GroupBox3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(3, 296)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(124, 153)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Visualizza"
        '
        'cb_carichi
        '
        Me.cb_carichi.AutoSize = True
        Me.cb_carichi.BackColor = System.Drawing.Color.Transparent
        Me.cb_carichi.Checked = True
        Me.cb_carichi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_carichi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_carichi.Location = New System.Drawing.Point(8, 125)
        Me.cb_carichi.Name = "cb_carichi"
        Me.cb_carichi.Size = New System.Drawing.Size(64, 18)
        Me.cb_carichi.TabIndex = 36
        Me.cb_carichi.Text = "Carichi"
        Me.cb_carichi.UseVisualStyleBackColor = False
        '
        'cb_assi
        '
        Me.cb_assi.AutoSize = True
        Me.cb_assi.BackColor = System.Drawing.Color.Transparent
        Me.cb_assi.Checked = True
        Me.cb_assi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_assi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_assi.Location = New System.Drawing.Point(8, 21)
        Me.cb_assi.Name = "cb_assi"
        Me.cb_assi.Size = New System.Drawing.Size(78, 18)
        Me.cb_assi.TabIndex = 34
        Me.cb_assi.Text = "Assi X,Y,Z"
        Me.cb_assi.UseVisualStyleBackColor = False
        '
        'cb_ferri
        '
        Me.cb_ferri.AutoSize = True
        Me.cb_ferri.BackColor = System.Drawing.Color.Transparent
        Me.cb_ferri.Checked = True
        Me.cb_ferri.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_ferri.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_ferri.Location = New System.Drawing.Point(8, 86)
        Me.cb_ferri.Name = "cb_ferri"
        Me.cb_ferri.Size = New System.Drawing.Size(78, 18)
        Me.cb_ferri.TabIndex = 33
        Me.cb_ferri.Text = "Armatura"
        Me.cb_ferri.UseVisualStyleBackColor = False
        '
        'cb_ferri_pieni
        '
        Me.cb_ferri_pieni.AutoSize = True
        Me.cb_ferri_pieni.BackColor = System.Drawing.Color.Transparent
        Me.cb_ferri_pieni.Checked = True
        Me.cb_ferri_pieni.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_ferri_pieni.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_ferri_pieni.Location = New System.Drawing.Point(22, 105)
        Me.cb_ferri_pieni.Name = "cb_ferri_pieni"
        Me.cb_ferri_pieni.Size = New System.Drawing.Size(71, 18)
        Me.cb_ferri_pieni.TabIndex = 32
        Me.cb_ferri_pieni.Text = "ferri pieni"
        Me.cb_ferri_pieni.UseVisualStyleBackColor = False
        '
        'cb_mensola
        '
        Me.cb_mensola.AutoSize = True
        Me.cb_mensola.BackColor = System.Drawing.Color.Transparent
        Me.cb_mensola.Checked = True
        Me.cb_mensola.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_mensola.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_mensola.Location = New System.Drawing.Point(8, 45)
        Me.cb_mensola.Name = "cb_mensola"
        Me.cb_mensola.Size = New System.Drawing.Size(73, 18)
        Me.cb_mensola.TabIndex = 31
        Me.cb_mensola.Text = "Mensola"
        Me.cb_mensola.UseVisualStyleBackColor = False
        '
        'cb_mens_trasp
        '
        Me.cb_mens_trasp.AutoSize = True
        Me.cb_mens_trasp.BackColor = System.Drawing.Color.Transparent
        Me.cb_mens_trasp.Checked = True
        Me.cb_mens_trasp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_mens_trasp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_mens_trasp.Location = New System.Drawing.Point(22, 64)
        Me.cb_mens_trasp.Name = "cb_mens_trasp"
        Me.cb_mens_trasp.Size = New System.Drawing.Size(86, 18)
        Me.cb_mens_trasp.TabIndex = 30
        Me.cb_mens_trasp.Text = "mens. trasp."
        Me.cb_mens_trasp.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Button7)
        Me.GroupBox2.Controls.Add(Me.Button8)
        Me.GroupBox2.Controls.Add(Me.Button9)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.Button3)
        Me.GroupBox2.Controls.Add(Me.Button2)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(124, 108)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Vista"
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.Transparent
        Me.Button7.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button7.Image = CType(resources.GetObject("Button7.Image"), System.Drawing.Image)
        Me.Button7.Location = New System.Drawing.Point(43, 19)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(38, 38)
        Me.Button7.TabIndex = 5
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.Transparent
        Me.Button8.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button8.Image = CType(resources.GetObject("Button8.Image"), System.Drawing.Image)
        Me.Button8.Location = New System.Drawing.Point(82, 19)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(38, 38)
        Me.Button8.TabIndex = 4
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.Transparent
        Me.Button9.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button9.Image = CType(resources.GetObject("Button9.Image"), System.Drawing.Image)
        Me.Button9.Location = New System.Drawing.Point(4, 19)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(38, 38)
        Me.Button9.TabIndex = 3
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(43, 63)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(38, 38)
        Me.Button1.TabIndex = 2
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.Transparent
        Me.Button3.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.Location = New System.Drawing.Point(82, 63)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(38, 38)
        Me.Button3.TabIndex = 1
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Transparent
        Me.Button2.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(5, 63)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(38, 38)
        Me.Button2.TabIndex = 0
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 50
        '
        'Vista3D
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(810, 657)
        Me.Controls.Add(Me.p_3D)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "Vista3D"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Vista 3D"
        Me.p_3D.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents p_3D As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents c_dirX As MideVan.CtrMiniXna
    Friend WithEvents cb_assi As System.Windows.Forms.CheckBox
    Friend WithEvents cb_ferri As System.Windows.Forms.CheckBox
    Friend WithEvents cb_ferri_pieni As System.Windows.Forms.CheckBox
    Friend WithEvents cb_mensola As System.Windows.Forms.CheckBox
    Friend WithEvents cb_mens_trasp As System.Windows.Forms.CheckBox
    Friend WithEvents cb_carichi As System.Windows.Forms.CheckBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OttimizzaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RotazionetastoCentraleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TraslazionetastoCentraleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Chiudi3DToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents bt_9 As System.Windows.Forms.Button
    Friend WithEvents bt_8 As System.Windows.Forms.Button
    Friend WithEvents bt_6 As System.Windows.Forms.Button
    Friend WithEvents bt_1 As System.Windows.Forms.Button
    Friend WithEvents bt_4 As System.Windows.Forms.Button
    Friend WithEvents bt_3 As System.Windows.Forms.Button
    Friend WithEvents bt_5 As System.Windows.Forms.Button
    Friend WithEvents bt_7 As System.Windows.Forms.Button
    Friend WithEvents bt_2 As System.Windows.Forms.Button
    Friend WithEvents cb_vistaMan As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents bt_11 As System.Windows.Forms.Button
    Friend WithEvents bt_10 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents SalvaImmagineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
End Class
