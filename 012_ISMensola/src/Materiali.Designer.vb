<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Materiali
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Materiali))
        Me.RadioButton1 = New System.Windows.Forms.RadioButton
        Me.c_cls_EC_descr = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.c_cls_EC_SLU_epsilonCu2 = New MideVan.CtrNumero
        Me.c_cls_EC_SLU_epsilonC2 = New MideVan.CtrNumero
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.c_cls_EC_SLU_Rf = New MideVan.CtrNumero
        Me.c_cls_EC_SLU_fcd = New MideVan.CtrNumero
        Me.c_cls_EC_SLU_gammac = New MideVan.CtrNumero
        Me.Label22 = New System.Windows.Forms.Label
        Me.cb_cls_EC_tipo = New System.Windows.Forms.ComboBox
        Me.c_cls_EC_SLU_fck = New MideVan.CtrNumero
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label94 = New System.Windows.Forms.Label
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.lb_acc_ramo = New System.Windows.Forms.Label
        Me.c_acc_EC_descr = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label66 = New System.Windows.Forms.Label
        Me.Label67 = New System.Windows.Forms.Label
        Me.Label68 = New System.Windows.Forms.Label
        Me.Label69 = New System.Windows.Forms.Label
        Me.Label70 = New System.Windows.Forms.Label
        Me.Label71 = New System.Windows.Forms.Label
        Me.c_acc_EC_SLU_fud = New MideVan.CtrNumero
        Me.c_acc_EC_SLU_fyd = New MideVan.CtrNumero
        Me.c_acc_EC_SLU_epsilonUd = New MideVan.CtrNumero
        Me.c_acc_EC_SLU_epsilonYd = New MideVan.CtrNumero
        Me.Label72 = New System.Windows.Forms.Label
        Me.Label73 = New System.Windows.Forms.Label
        Me.Label74 = New System.Windows.Forms.Label
        Me.Label75 = New System.Windows.Forms.Label
        Me.Label76 = New System.Windows.Forms.Label
        Me.c_acc_EC_SLU_gammaS = New MideVan.CtrNumero
        Me.c_acc_EC_SLU_f1k = New MideVan.CtrNumero
        Me.c_acc_EC_SLU_fyk = New MideVan.CtrNumero
        Me.c_acc_EC_SLU_E = New MideVan.CtrNumero
        Me.Label81 = New System.Windows.Forms.Label
        Me.Label82 = New System.Windows.Forms.Label
        Me.Label83 = New System.Windows.Forms.Label
        Me.cb_acc_EC_tipo = New System.Windows.Forms.ComboBox
        Me.btn_mat_EC_confEsci = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.c_c1 = New MideVan.CtrNumero
        Me.Label2 = New System.Windows.Forms.Label
        Me.c_molt_fcd = New MideVan.CtrNumero
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.GroupBox3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'RadioButton1
        '
        Me.RadioButton1.BackColor = System.Drawing.Color.Transparent
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RadioButton1.Location = New System.Drawing.Point(306, 134)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(126, 16)
        Me.RadioButton1.TabIndex = 61
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Stati Limite Ultimi"
        Me.RadioButton1.UseVisualStyleBackColor = False
        '
        'c_cls_EC_descr
        '
        Me.c_cls_EC_descr.Location = New System.Drawing.Point(119, 95)
        Me.c_cls_EC_descr.Name = "c_cls_EC_descr"
        Me.c_cls_EC_descr.Size = New System.Drawing.Size(54, 20)
        Me.c_cls_EC_descr.TabIndex = 68
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Label11)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.Label18)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.c_cls_EC_SLU_epsilonCu2)
        Me.GroupBox3.Controls.Add(Me.c_cls_EC_SLU_epsilonC2)
        Me.GroupBox3.Controls.Add(Me.Label20)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.c_cls_EC_SLU_Rf)
        Me.GroupBox3.Controls.Add(Me.c_cls_EC_SLU_fcd)
        Me.GroupBox3.Controls.Add(Me.c_cls_EC_SLU_gammac)
        Me.GroupBox3.Location = New System.Drawing.Point(2, 130)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(343, 138)
        Me.GroupBox3.TabIndex = 69
        Me.GroupBox3.TabStop = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(317, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(17, 14)
        Me.Label5.TabIndex = 64
        Me.Label5.Text = "%"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(317, 37)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 14)
        Me.Label6.TabIndex = 63
        Me.Label6.Text = "%"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(50, 89)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(13, 14)
        Me.Label7.TabIndex = 57
        Me.Label7.Text = "="
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(39, 95)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(15, 12)
        Me.Label8.TabIndex = 56
        Me.Label8.Text = "cc"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label9.Location = New System.Drawing.Point(212, 60)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 19)
        Me.Label9.TabIndex = 54
        Me.Label9.Text = "e"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(226, 64)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(34, 14)
        Me.Label10.TabIndex = 55
        Me.Label10.Text = "cu2 ="
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label11.Location = New System.Drawing.Point(29, 34)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(13, 16)
        Me.Label11.TabIndex = 53
        Me.Label11.Text = "g"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(41, 36)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(22, 14)
        Me.Label12.TabIndex = 52
        Me.Label12.Text = "c ="
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label18.Location = New System.Drawing.Point(218, 33)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(17, 19)
        Me.Label18.TabIndex = 49
        Me.Label18.Text = "e"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(232, 37)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(28, 14)
        Me.Label19.TabIndex = 50
        Me.Label19.Text = "c2 ="
        '
        'c_cls_EC_SLU_epsilonCu2
        '
        Me.c_cls_EC_SLU_epsilonCu2.Location = New System.Drawing.Point(262, 61)
        Me.c_cls_EC_SLU_epsilonCu2.Name = "c_cls_EC_SLU_epsilonCu2"
        Me.c_cls_EC_SLU_epsilonCu2.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Byte), CType(0, Byte), 1.0!)
        Me.c_cls_EC_SLU_epsilonCu2.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(1, Byte), 4, 6, -2, 0)
        Me.c_cls_EC_SLU_epsilonCu2.Size = New System.Drawing.Size(54, 20)
        Me.c_cls_EC_SLU_epsilonCu2.TabIndex = 46
        '
        'c_cls_EC_SLU_epsilonC2
        '
        Me.c_cls_EC_SLU_epsilonC2.Location = New System.Drawing.Point(262, 34)
        Me.c_cls_EC_SLU_epsilonC2.Name = "c_cls_EC_SLU_epsilonC2"
        Me.c_cls_EC_SLU_epsilonC2.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Byte), CType(0, Byte), 1.0!)
        Me.c_cls_EC_SLU_epsilonC2.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(1, Byte), 4, 6, -2, 0)
        Me.c_cls_EC_SLU_epsilonC2.Size = New System.Drawing.Size(54, 20)
        Me.c_cls_EC_SLU_epsilonC2.TabIndex = 47
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label20.Location = New System.Drawing.Point(28, 88)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(16, 16)
        Me.Label20.TabIndex = 42
        Me.Label20.Text = "a"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(31, 63)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(32, 14)
        Me.Label21.TabIndex = 40
        Me.Label21.Text = "fcd ="
        '
        'c_cls_EC_SLU_Rf
        '
        Me.c_cls_EC_SLU_Rf.Location = New System.Drawing.Point(65, 86)
        Me.c_cls_EC_SLU_Rf.Name = "c_cls_EC_SLU_Rf"
        Me.c_cls_EC_SLU_Rf.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Byte), CType(0, Byte), 1.0!)
        Me.c_cls_EC_SLU_Rf.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(3, Byte), 2, 6, -2, 0)
        Me.c_cls_EC_SLU_Rf.Size = New System.Drawing.Size(65, 20)
        Me.c_cls_EC_SLU_Rf.TabIndex = 35
        '
        'c_cls_EC_SLU_fcd
        '
        Me.c_cls_EC_SLU_fcd.Location = New System.Drawing.Point(65, 60)
        Me.c_cls_EC_SLU_fcd.Name = "c_cls_EC_SLU_fcd"
        Me.c_cls_EC_SLU_fcd.NumGrandezza = New MideVan.UMisGrandezza("", CType(9, Byte), CType(0, Byte), 1.0!)
        Me.c_cls_EC_SLU_fcd.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(3, Byte), 2, 6, -2, 0)
        Me.c_cls_EC_SLU_fcd.NumReadOnly = True
        Me.c_cls_EC_SLU_fcd.Size = New System.Drawing.Size(109, 20)
        Me.c_cls_EC_SLU_fcd.TabIndex = 36
        '
        'c_cls_EC_SLU_gammac
        '
        Me.c_cls_EC_SLU_gammac.Location = New System.Drawing.Point(65, 33)
        Me.c_cls_EC_SLU_gammac.Name = "c_cls_EC_SLU_gammac"
        Me.c_cls_EC_SLU_gammac.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Byte), CType(0, Byte), 1.0!)
        Me.c_cls_EC_SLU_gammac.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(1, Byte), 2, 6, -2, 0)
        Me.c_cls_EC_SLU_gammac.Size = New System.Drawing.Size(65, 20)
        Me.c_cls_EC_SLU_gammac.TabIndex = 37
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Location = New System.Drawing.Point(56, 45)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(36, 14)
        Me.Label22.TabIndex = 61
        Me.Label22.Text = "Tipo ="
        '
        'cb_cls_EC_tipo
        '
        Me.cb_cls_EC_tipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_cls_EC_tipo.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_cls_EC_tipo.FormattingEnabled = True
        Me.cb_cls_EC_tipo.Location = New System.Drawing.Point(123, 43)
        Me.cb_cls_EC_tipo.Name = "cb_cls_EC_tipo"
        Me.cb_cls_EC_tipo.Size = New System.Drawing.Size(90, 20)
        Me.cb_cls_EC_tipo.TabIndex = 57
        '
        'c_cls_EC_SLU_fck
        '
        Me.c_cls_EC_SLU_fck.Location = New System.Drawing.Point(119, 69)
        Me.c_cls_EC_SLU_fck.Name = "c_cls_EC_SLU_fck"
        Me.c_cls_EC_SLU_fck.NumGrandezza = New MideVan.UMisGrandezza("", CType(9, Byte), CType(0, Byte), 1.0!)
        Me.c_cls_EC_SLU_fck.Size = New System.Drawing.Size(102, 20)
        Me.c_cls_EC_SLU_fck.TabIndex = 58
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Location = New System.Drawing.Point(69, 98)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(47, 14)
        Me.Label27.TabIndex = 63
        Me.Label27.Text = "Descr. ="
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Location = New System.Drawing.Point(86, 72)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(31, 14)
        Me.Label28.TabIndex = 62
        Me.Label28.Text = "fck ="
        '
        'Label94
        '
        Me.Label94.AutoSize = True
        Me.Label94.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Label94.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label94.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label94.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label94.Location = New System.Drawing.Point(108, 9)
        Me.Label94.Name = "Label94"
        Me.Label94.Size = New System.Drawing.Size(128, 18)
        Me.Label94.TabIndex = 0
        Me.Label94.Text = "- CALCESTRUZZO -"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.lb_acc_ramo)
        Me.Panel4.Controls.Add(Me.c_acc_EC_descr)
        Me.Panel4.Controls.Add(Me.GroupBox2)
        Me.Panel4.Controls.Add(Me.Label81)
        Me.Panel4.Controls.Add(Me.Label82)
        Me.Panel4.Controls.Add(Me.Label83)
        Me.Panel4.Controls.Add(Me.cb_acc_EC_tipo)
        Me.Panel4.Location = New System.Drawing.Point(368, 4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(350, 277)
        Me.Panel4.TabIndex = 62
        '
        'lb_acc_ramo
        '
        Me.lb_acc_ramo.AutoSize = True
        Me.lb_acc_ramo.BackColor = System.Drawing.Color.Transparent
        Me.lb_acc_ramo.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_acc_ramo.Location = New System.Drawing.Point(143, 114)
        Me.lb_acc_ramo.Name = "lb_acc_ramo"
        Me.lb_acc_ramo.Size = New System.Drawing.Size(20, 12)
        Me.lb_acc_ramo.TabIndex = 45
        Me.lb_acc_ramo.Text = "- - -"
        '
        'c_acc_EC_descr
        '
        Me.c_acc_EC_descr.Location = New System.Drawing.Point(140, 83)
        Me.c_acc_EC_descr.Name = "c_acc_EC_descr"
        Me.c_acc_EC_descr.Size = New System.Drawing.Size(54, 20)
        Me.c_acc_EC_descr.TabIndex = 44
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label66)
        Me.GroupBox2.Controls.Add(Me.Label67)
        Me.GroupBox2.Controls.Add(Me.Label68)
        Me.GroupBox2.Controls.Add(Me.Label69)
        Me.GroupBox2.Controls.Add(Me.Label70)
        Me.GroupBox2.Controls.Add(Me.Label71)
        Me.GroupBox2.Controls.Add(Me.c_acc_EC_SLU_fud)
        Me.GroupBox2.Controls.Add(Me.c_acc_EC_SLU_fyd)
        Me.GroupBox2.Controls.Add(Me.c_acc_EC_SLU_epsilonUd)
        Me.GroupBox2.Controls.Add(Me.c_acc_EC_SLU_epsilonYd)
        Me.GroupBox2.Controls.Add(Me.Label72)
        Me.GroupBox2.Controls.Add(Me.Label73)
        Me.GroupBox2.Controls.Add(Me.Label74)
        Me.GroupBox2.Controls.Add(Me.Label75)
        Me.GroupBox2.Controls.Add(Me.Label76)
        Me.GroupBox2.Controls.Add(Me.c_acc_EC_SLU_gammaS)
        Me.GroupBox2.Controls.Add(Me.c_acc_EC_SLU_f1k)
        Me.GroupBox2.Controls.Add(Me.c_acc_EC_SLU_fyk)
        Me.GroupBox2.Controls.Add(Me.c_acc_EC_SLU_E)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 129)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(342, 138)
        Me.GroupBox2.TabIndex = 43
        Me.GroupBox2.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(273, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 14)
        Me.Label4.TabIndex = 64
        Me.Label4.Text = "%"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(273, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(17, 14)
        Me.Label3.TabIndex = 63
        Me.Label3.Text = "%"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(184, 103)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(32, 14)
        Me.Label66.TabIndex = 61
        Me.Label66.Text = "fud ="
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(184, 76)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(32, 14)
        Me.Label67.TabIndex = 60
        Me.Label67.Text = "fyd ="
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label68.Location = New System.Drawing.Point(174, 46)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(17, 19)
        Me.Label68.TabIndex = 58
        Me.Label68.Text = "e"
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(188, 49)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(28, 14)
        Me.Label69.TabIndex = 59
        Me.Label69.Text = "ud ="
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Font = New System.Drawing.Font("Symbol", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label70.Location = New System.Drawing.Point(174, 18)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(17, 19)
        Me.Label70.TabIndex = 56
        Me.Label70.Text = "e"
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(188, 22)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(28, 14)
        Me.Label71.TabIndex = 57
        Me.Label71.Text = "yd ="
        '
        'c_acc_EC_SLU_fud
        '
        Me.c_acc_EC_SLU_fud.Location = New System.Drawing.Point(218, 100)
        Me.c_acc_EC_SLU_fud.Name = "c_acc_EC_SLU_fud"
        Me.c_acc_EC_SLU_fud.NumGrandezza = New MideVan.UMisGrandezza("", CType(9, Byte), CType(0, Byte), 1.0!)
        Me.c_acc_EC_SLU_fud.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(3, Byte), 2, 6, -2, 0)
        Me.c_acc_EC_SLU_fud.NumReadOnly = True
        Me.c_acc_EC_SLU_fud.Size = New System.Drawing.Size(108, 20)
        Me.c_acc_EC_SLU_fud.TabIndex = 52
        '
        'c_acc_EC_SLU_fyd
        '
        Me.c_acc_EC_SLU_fyd.Location = New System.Drawing.Point(218, 73)
        Me.c_acc_EC_SLU_fyd.Name = "c_acc_EC_SLU_fyd"
        Me.c_acc_EC_SLU_fyd.NumGrandezza = New MideVan.UMisGrandezza("", CType(9, Byte), CType(0, Byte), 1.0!)
        Me.c_acc_EC_SLU_fyd.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(3, Byte), 2, 6, -2, 0)
        Me.c_acc_EC_SLU_fyd.NumReadOnly = True
        Me.c_acc_EC_SLU_fyd.Size = New System.Drawing.Size(108, 20)
        Me.c_acc_EC_SLU_fyd.TabIndex = 46
        '
        'c_acc_EC_SLU_epsilonUd
        '
        Me.c_acc_EC_SLU_epsilonUd.Location = New System.Drawing.Point(218, 46)
        Me.c_acc_EC_SLU_epsilonUd.Name = "c_acc_EC_SLU_epsilonUd"
        Me.c_acc_EC_SLU_epsilonUd.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Byte), CType(0, Byte), 1.0!)
        Me.c_acc_EC_SLU_epsilonUd.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(1, Byte), 4, 6, -2, 0)
        Me.c_acc_EC_SLU_epsilonUd.Size = New System.Drawing.Size(54, 20)
        Me.c_acc_EC_SLU_epsilonUd.TabIndex = 47
        '
        'c_acc_EC_SLU_epsilonYd
        '
        Me.c_acc_EC_SLU_epsilonYd.Location = New System.Drawing.Point(218, 20)
        Me.c_acc_EC_SLU_epsilonYd.Name = "c_acc_EC_SLU_epsilonYd"
        Me.c_acc_EC_SLU_epsilonYd.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Byte), CType(0, Byte), 1.0!)
        Me.c_acc_EC_SLU_epsilonYd.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(1, Byte), 4, 6, -2, 0)
        Me.c_acc_EC_SLU_epsilonYd.Size = New System.Drawing.Size(54, 20)
        Me.c_acc_EC_SLU_epsilonYd.TabIndex = 44
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label72.Location = New System.Drawing.Point(25, 98)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(13, 16)
        Me.Label72.TabIndex = 43
        Me.Label72.Text = "g"
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(38, 100)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(22, 14)
        Me.Label73.TabIndex = 42
        Me.Label73.Text = "s ="
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(32, 74)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(28, 14)
        Me.Label74.TabIndex = 40
        Me.Label74.Text = "ftk ="
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(29, 48)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(31, 14)
        Me.Label75.TabIndex = 41
        Me.Label75.Text = "fyk ="
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(38, 22)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(22, 14)
        Me.Label76.TabIndex = 38
        Me.Label76.Text = "E ="
        '
        'c_acc_EC_SLU_gammaS
        '
        Me.c_acc_EC_SLU_gammaS.Location = New System.Drawing.Point(62, 97)
        Me.c_acc_EC_SLU_gammaS.Name = "c_acc_EC_SLU_gammaS"
        Me.c_acc_EC_SLU_gammaS.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Byte), CType(0, Byte), 1.0!)
        Me.c_acc_EC_SLU_gammaS.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(1, Byte), 6, 6, -2, 0)
        Me.c_acc_EC_SLU_gammaS.Size = New System.Drawing.Size(67, 20)
        Me.c_acc_EC_SLU_gammaS.TabIndex = 35
        '
        'c_acc_EC_SLU_f1k
        '
        Me.c_acc_EC_SLU_f1k.Location = New System.Drawing.Point(62, 71)
        Me.c_acc_EC_SLU_f1k.Name = "c_acc_EC_SLU_f1k"
        Me.c_acc_EC_SLU_f1k.NumGrandezza = New MideVan.UMisGrandezza("", CType(9, Byte), CType(0, Byte), 1.0!)
        Me.c_acc_EC_SLU_f1k.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(3, Byte), 2, 6, -2, 0)
        Me.c_acc_EC_SLU_f1k.Size = New System.Drawing.Size(108, 20)
        Me.c_acc_EC_SLU_f1k.TabIndex = 36
        '
        'c_acc_EC_SLU_fyk
        '
        Me.c_acc_EC_SLU_fyk.Location = New System.Drawing.Point(62, 45)
        Me.c_acc_EC_SLU_fyk.Name = "c_acc_EC_SLU_fyk"
        Me.c_acc_EC_SLU_fyk.NumGrandezza = New MideVan.UMisGrandezza("", CType(9, Byte), CType(0, Byte), 1.0!)
        Me.c_acc_EC_SLU_fyk.Size = New System.Drawing.Size(108, 20)
        Me.c_acc_EC_SLU_fyk.TabIndex = 37
        '
        'c_acc_EC_SLU_E
        '
        Me.c_acc_EC_SLU_E.Location = New System.Drawing.Point(62, 19)
        Me.c_acc_EC_SLU_E.Name = "c_acc_EC_SLU_E"
        Me.c_acc_EC_SLU_E.NumGrandezza = New MideVan.UMisGrandezza("", CType(9, Byte), CType(0, Byte), 1.0!)
        Me.c_acc_EC_SLU_E.Size = New System.Drawing.Size(108, 20)
        Me.c_acc_EC_SLU_E.TabIndex = 34
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.BackColor = System.Drawing.Color.Transparent
        Me.Label81.Location = New System.Drawing.Point(90, 86)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(47, 14)
        Me.Label81.TabIndex = 25
        Me.Label81.Text = "Descr. ="
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.BackColor = System.Drawing.SystemColors.HighlightText
        Me.Label82.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label82.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label82.ForeColor = System.Drawing.SystemColors.Highlight
        Me.Label82.Location = New System.Drawing.Point(119, 9)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(97, 18)
        Me.Label82.TabIndex = 1
        Me.Label82.Text = "- ARMATURE -"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.BackColor = System.Drawing.Color.Transparent
        Me.Label83.Location = New System.Drawing.Point(102, 61)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(36, 14)
        Me.Label83.TabIndex = 24
        Me.Label83.Text = "Tipo ="
        '
        'cb_acc_EC_tipo
        '
        Me.cb_acc_EC_tipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_acc_EC_tipo.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_acc_EC_tipo.FormattingEnabled = True
        Me.cb_acc_EC_tipo.Location = New System.Drawing.Point(140, 58)
        Me.cb_acc_EC_tipo.Name = "cb_acc_EC_tipo"
        Me.cb_acc_EC_tipo.Size = New System.Drawing.Size(90, 20)
        Me.cb_acc_EC_tipo.TabIndex = 22
        '
        'btn_mat_EC_confEsci
        '
        Me.btn_mat_EC_confEsci.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_mat_EC_confEsci.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_mat_EC_confEsci.Image = CType(resources.GetObject("btn_mat_EC_confEsci.Image"), System.Drawing.Image)
        Me.btn_mat_EC_confEsci.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btn_mat_EC_confEsci.Location = New System.Drawing.Point(635, 295)
        Me.btn_mat_EC_confEsci.Name = "btn_mat_EC_confEsci"
        Me.btn_mat_EC_confEsci.Size = New System.Drawing.Size(83, 25)
        Me.btn_mat_EC_confEsci.TabIndex = 60
        Me.btn_mat_EC_confEsci.Text = "      Conferma"
        Me.btn_mat_EC_confEsci.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.c_cls_EC_descr)
        Me.Panel2.Controls.Add(Me.Label94)
        Me.Panel2.Controls.Add(Me.GroupBox3)
        Me.Panel2.Controls.Add(Me.Label28)
        Me.Panel2.Controls.Add(Me.Label22)
        Me.Panel2.Controls.Add(Me.Label27)
        Me.Panel2.Controls.Add(Me.cb_cls_EC_tipo)
        Me.Panel2.Controls.Add(Me.c_cls_EC_SLU_fck)
        Me.Panel2.Location = New System.Drawing.Point(12, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(350, 277)
        Me.Panel2.TabIndex = 64
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(91, 289)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 14)
        Me.Label1.TabIndex = 66
        Me.Label1.Text = "C1 ="
        '
        'c_c1
        '
        Me.c_c1.Location = New System.Drawing.Point(120, 286)
        Me.c_c1.Name = "c_c1"
        Me.c_c1.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Byte), CType(0, Byte), 1.0!)
        Me.c_c1.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, Byte), 2, 6, -2, 0)
        Me.c_c1.Size = New System.Drawing.Size(30, 20)
        Me.c_c1.TabIndex = 65
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(151, 290)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 12)
        Me.Label2.TabIndex = 67
        Me.Label2.Text = "NB : Spessore Puntone = C1 * d"
        '
        'c_molt_fcd
        '
        Me.c_molt_fcd.Location = New System.Drawing.Point(120, 305)
        Me.c_molt_fcd.Name = "c_molt_fcd"
        Me.c_molt_fcd.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Byte), CType(0, Byte), 1.0!)
        Me.c_molt_fcd.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, Byte), 2, 6, -2, 0)
        Me.c_molt_fcd.Size = New System.Drawing.Size(30, 20)
        Me.c_molt_fcd.TabIndex = 68
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(16, 308)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 14)
        Me.Label13.TabIndex = 69
        Me.Label13.Text = "coef. molt. per fcd ="
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(151, 309)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(117, 12)
        Me.Label14.TabIndex = 70
        Me.Label14.Text = "coeff. per abbassare l'fcd."
        '
        'Materiali
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(728, 327)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.c_molt_fcd)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.c_c1)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.btn_mat_EC_confEsci)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Materiali"
        Me.ShowInTaskbar = False
        Me.Text = "Materiali"
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_cls_EC_descr As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents c_cls_EC_SLU_epsilonCu2 As MideVan.CtrNumero
    Friend WithEvents c_cls_EC_SLU_epsilonC2 As MideVan.CtrNumero
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents c_cls_EC_SLU_Rf As MideVan.CtrNumero
    Friend WithEvents c_cls_EC_SLU_fcd As MideVan.CtrNumero
    Friend WithEvents c_cls_EC_SLU_gammac As MideVan.CtrNumero
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents cb_cls_EC_tipo As System.Windows.Forms.ComboBox
    Friend WithEvents c_cls_EC_SLU_fck As MideVan.CtrNumero
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lb_acc_ramo As System.Windows.Forms.Label
    Friend WithEvents c_acc_EC_descr As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents c_acc_EC_SLU_fud As MideVan.CtrNumero
    Friend WithEvents c_acc_EC_SLU_fyd As MideVan.CtrNumero
    Friend WithEvents c_acc_EC_SLU_epsilonUd As MideVan.CtrNumero
    Friend WithEvents c_acc_EC_SLU_epsilonYd As MideVan.CtrNumero
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents c_acc_EC_SLU_gammaS As MideVan.CtrNumero
    Friend WithEvents c_acc_EC_SLU_f1k As MideVan.CtrNumero
    Friend WithEvents c_acc_EC_SLU_fyk As MideVan.CtrNumero
    Friend WithEvents c_acc_EC_SLU_E As MideVan.CtrNumero
    Friend WithEvents Label81 As System.Windows.Forms.Label
    Friend WithEvents Label82 As System.Windows.Forms.Label
    Friend WithEvents Label83 As System.Windows.Forms.Label
    Friend WithEvents cb_acc_EC_tipo As System.Windows.Forms.ComboBox
    Friend WithEvents btn_mat_EC_confEsci As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_c1 As MideVan.CtrNumero
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_molt_fcd As MideVan.CtrNumero
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
End Class
