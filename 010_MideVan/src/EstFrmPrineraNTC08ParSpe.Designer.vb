<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstFrmPrineraNTC08ParSpe
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EstFrmPrineraNTC08ParSpe))
        Me.c_bt_ann = New System.Windows.Forms.Button
        Me.c_bt_ok = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.c_sle_ag = New MideVan.CtrNumero
        Me.c_sle_ss = New MideVan.CtrNumero
        Me.c_sle_f0 = New MideVan.CtrNumero
        Me.Label7 = New System.Windows.Forms.Label
        Me.c_sle_tc = New MideVan.CtrNumero
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.c_cato = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.c_slu_ss = New MideVan.CtrNumero
        Me.Label3 = New System.Windows.Forms.Label
        Me.c_slu_ag = New MideVan.CtrNumero
        Me.c_slu_f0 = New MideVan.CtrNumero
        Me.Label5 = New System.Windows.Forms.Label
        Me.c_slu_tc = New MideVan.CtrNumero
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.c_st = New MideVan.CtrNumero
        Me.c_caso = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.c_imp_spe = New System.Windows.Forms.Button
        Me.c_imp_altelin = New System.Windows.Forms.Button
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.c_loc_nom = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.c_loc_lon = New MideVan.CtrNumero
        Me.c_loc_lat = New MideVan.CtrNumero
        Me.Label13 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_bt_ann
        '
        Me.c_bt_ann.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ann.Image = CType(resources.GetObject("c_bt_ann.Image"), System.Drawing.Image)
        Me.c_bt_ann.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ann.Location = New System.Drawing.Point(383, 358)
        Me.c_bt_ann.Name = "c_bt_ann"
        Me.c_bt_ann.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ann.TabIndex = 8
        Me.c_bt_ann.Text = "    Annulla"
        Me.c_bt_ann.UseVisualStyleBackColor = True
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(302, 358)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 7
        Me.c_bt_ok.Text = "    OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.c_sle_ag)
        Me.GroupBox2.Controls.Add(Me.c_sle_ss)
        Me.GroupBox2.Controls.Add(Me.c_sle_f0)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.c_sle_tc)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(223, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(215, 127)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Stati limite di esercizio"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 27)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(22, 13)
        Me.Label10.TabIndex = 22
        Me.Label10.Text = "Ss:"
        Me.c_tip.SetToolTip(Me.Label10, "Coefficiente di amplificazione stratigrafica" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 Tabella 3.2.V")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 53)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(22, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "ag:"
        Me.c_tip.SetToolTip(Me.Label6, "Accelerazione orizzontale massima attesa in condizioni di campo libero" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "su sito di riferimento rigido con superficie topografica orizzontale" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 - 3.2")
        '
        'c_sle_ag
        '
        Me.c_sle_ag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sle_ag.Location = New System.Drawing.Point(82, 49)
        Me.c_sle_ag.Name = "c_sle_ag"
        Me.c_sle_ag.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1)
        Me.c_sle_ag.Size = New System.Drawing.Size(127, 20)
        Me.c_sle_ag.TabIndex = 10
        '
        'c_sle_ss
        '
        Me.c_sle_ss.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sle_ss.Location = New System.Drawing.Point(82, 23)
        Me.c_sle_ss.Name = "c_sle_ss"
        Me.c_sle_ss.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1)
        Me.c_sle_ss.Size = New System.Drawing.Size(127, 20)
        Me.c_sle_ss.TabIndex = 20
        '
        'c_sle_f0
        '
        Me.c_sle_f0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sle_f0.Location = New System.Drawing.Point(82, 75)
        Me.c_sle_f0.Name = "c_sle_f0"
        Me.c_sle_f0.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1)
        Me.c_sle_f0.Size = New System.Drawing.Size(127, 20)
        Me.c_sle_f0.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 105)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(27, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "T*c:"
        Me.c_tip.SetToolTip(Me.Label7, "Periodo di inizio del tratto a velocità costante dello spettro in accelerazione o" & _
                "rizzontale" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 3.2")
        '
        'c_sle_tc
        '
        Me.c_sle_tc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sle_tc.Location = New System.Drawing.Point(82, 101)
        Me.c_sle_tc.Name = "c_sle_tc"
        Me.c_sle_tc.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1)
        Me.c_sle_tc.Size = New System.Drawing.Size(127, 20)
        Me.c_sle_tc.TabIndex = 12
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 79)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(22, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Fo:"
        Me.c_tip.SetToolTip(Me.Label8, "Valore massimo del fattore di amplificazione dello spettro in accelerazione orizz" & _
                "ontale" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 3.2")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(111, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Categoria topografica:"
        Me.c_tip.SetToolTip(Me.Label9, "Categoria topografica" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 Tabella 3.2.IV")
        '
        'c_cato
        '
        Me.c_cato.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cato.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cato.FormattingEnabled = True
        Me.c_cato.Location = New System.Drawing.Point(138, 19)
        Me.c_cato.Name = "c_cato"
        Me.c_cato.Size = New System.Drawing.Size(208, 21)
        Me.c_cato.TabIndex = 15
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.c_slu_ss)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.c_slu_ag)
        Me.GroupBox1.Controls.Add(Me.c_slu_f0)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.c_slu_tc)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(214, 127)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Stati limite ultimi"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 27)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(22, 13)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Ss:"
        Me.c_tip.SetToolTip(Me.Label11, "Coefficiente di amplificazione stratigrafica" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 Tabella 3.2.V")
        '
        'c_slu_ss
        '
        Me.c_slu_ss.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_slu_ss.Location = New System.Drawing.Point(82, 23)
        Me.c_slu_ss.Name = "c_slu_ss"
        Me.c_slu_ss.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1)
        Me.c_slu_ss.Size = New System.Drawing.Size(126, 20)
        Me.c_slu_ss.TabIndex = 23
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(22, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "ag:"
        Me.c_tip.SetToolTip(Me.Label3, "Accelerazione orizzontale massima attesa in condizioni di campo libero" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "su sito di riferimento rigido con superficie topografica orizzontale" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 - 3.2")
        '
        'c_slu_ag
        '
        Me.c_slu_ag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_slu_ag.Location = New System.Drawing.Point(82, 49)
        Me.c_slu_ag.Name = "c_slu_ag"
        Me.c_slu_ag.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1)
        Me.c_slu_ag.Size = New System.Drawing.Size(126, 20)
        Me.c_slu_ag.TabIndex = 2
        '
        'c_slu_f0
        '
        Me.c_slu_f0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_slu_f0.Location = New System.Drawing.Point(82, 75)
        Me.c_slu_f0.Name = "c_slu_f0"
        Me.c_slu_f0.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1)
        Me.c_slu_f0.Size = New System.Drawing.Size(126, 20)
        Me.c_slu_f0.TabIndex = 3
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "T*c:"
        Me.c_tip.SetToolTip(Me.Label5, "Periodo di inizio del tratto a velocità costante dello spettro in accelerazione o" & _
                "rizzontale" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 3.2")
        '
        'c_slu_tc
        '
        Me.c_slu_tc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_slu_tc.Location = New System.Drawing.Point(82, 101)
        Me.c_slu_tc.Name = "c_slu_tc"
        Me.c_slu_tc.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1)
        Me.c_slu_tc.Size = New System.Drawing.Size(126, 20)
        Me.c_slu_tc.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 79)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(22, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Fo:"
        Me.c_tip.SetToolTip(Me.Label4, "Valore massimo del fattore di amplificazione dello spettro in accelerazione orizz" & _
                "ontale" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 3.2")
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.c_st)
        Me.GroupBox3.Controls.Add(Me.c_caso)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.c_cato)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Location = New System.Drawing.Point(11, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(447, 80)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Coefficienti di amplificazione"
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(352, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 13)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "St:"
        Me.c_tip.SetToolTip(Me.Label2, "Coefficiente di amplificazione topografica" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 Tabella 3.2.VI")
        '
        'c_st
        '
        Me.c_st.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_st.Location = New System.Drawing.Point(381, 19)
        Me.c_st.Name = "c_st"
        Me.c_st.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1)
        Me.c_st.NumReadOnly = True
        Me.c_st.Size = New System.Drawing.Size(60, 20)
        Me.c_st.TabIndex = 19
        '
        'c_caso
        '
        Me.c_caso.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_caso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_caso.FormattingEnabled = True
        Me.c_caso.Location = New System.Drawing.Point(138, 46)
        Me.c_caso.Name = "c_caso"
        Me.c_caso.Size = New System.Drawing.Size(303, 21)
        Me.c_caso.TabIndex = 17
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(117, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Categoria di sottosuolo:"
        Me.c_tip.SetToolTip(Me.Label1, "Categoria di sottosuolo" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 Tabella 3.2.II")
        '
        'c_imp_spe
        '
        Me.c_imp_spe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_imp_spe.Image = CType(resources.GetObject("c_imp_spe.Image"), System.Drawing.Image)
        Me.c_imp_spe.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_imp_spe.Location = New System.Drawing.Point(309, 228)
        Me.c_imp_spe.Name = "c_imp_spe"
        Me.c_imp_spe.Size = New System.Drawing.Size(135, 23)
        Me.c_imp_spe.TabIndex = 18
        Me.c_imp_spe.Text = "  Cerca località"
        Me.c_imp_spe.UseVisualStyleBackColor = True
        '
        'c_imp_altelin
        '
        Me.c_imp_altelin.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_imp_altelin.Image = CType(resources.GetObject("c_imp_altelin.Image"), System.Drawing.Image)
        Me.c_imp_altelin.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_imp_altelin.Location = New System.Drawing.Point(168, 228)
        Me.c_imp_altelin.Name = "c_imp_altelin"
        Me.c_imp_altelin.Size = New System.Drawing.Size(135, 23)
        Me.c_imp_altelin.TabIndex = 19
        Me.c_imp_altelin.Text = "    Importa da Prinera"
        Me.c_imp_altelin.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.c_loc_nom)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.c_loc_lon)
        Me.GroupBox4.Controls.Add(Me.c_loc_lat)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(441, 80)
        Me.GroupBox4.TabIndex = 20
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Descrizione località"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 22)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(38, 13)
        Me.Label14.TabIndex = 12
        Me.Label14.Text = "Nome:"
        Me.c_tip.SetToolTip(Me.Label14, "Nome della località")
        '
        'c_loc_nom
        '
        Me.c_loc_nom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_loc_nom.Location = New System.Drawing.Point(82, 19)
        Me.c_loc_nom.Name = "c_loc_nom"
        Me.c_loc_nom.Size = New System.Drawing.Size(353, 20)
        Me.c_loc_nom.TabIndex = 11
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(65, 13)
        Me.Label12.TabIndex = 9
        Me.Label12.Text = "Longitudine:"
        Me.c_tip.SetToolTip(Me.Label12, "Distanza angolare in senso Est o Ovest dal punto considerato al meridiano fondam" & _
                "entale, misurata in gradi sessagesimali")
        '
        'c_loc_lon
        '
        Me.c_loc_lon.Location = New System.Drawing.Point(82, 45)
        Me.c_loc_lon.Name = "c_loc_lon"
        Me.c_loc_lon.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1)
        Me.c_loc_lon.Size = New System.Drawing.Size(134, 20)
        Me.c_loc_lon.TabIndex = 7
        '
        'c_loc_lat
        '
        Me.c_loc_lat.Location = New System.Drawing.Point(302, 45)
        Me.c_loc_lat.Name = "c_loc_lat"
        Me.c_loc_lat.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1)
        Me.c_loc_lat.Size = New System.Drawing.Size(134, 20)
        Me.c_loc_lat.TabIndex = 8
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(236, 48)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 13)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Latitudine:"
        Me.c_tip.SetToolTip(Me.Label13, "Angolo che la verticale di un punto sulla superficie della Terra forma con il pia" & _
                "no equatoriale, misurato in gradi sessagesimali")
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox2, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 89)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(441, 133)
        Me.TableLayoutPanel1.TabIndex = 21
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.c_imp_altelin)
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Controls.Add(Me.c_imp_spe)
        Me.Panel1.Location = New System.Drawing.Point(11, 98)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(447, 254)
        Me.Panel1.TabIndex = 22
        '
        'EstFrmPrineraNTC08ParSpe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(470, 393)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.c_bt_ann)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EstFrmPrineraNTC08ParSpe"
        Me.ShowInTaskbar = False
        Me.Text = "Parametri Spettrali NTC 08"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_bt_ann As System.Windows.Forms.Button
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents c_sle_ag As MideVan.CtrNumero
    Friend WithEvents c_sle_f0 As MideVan.CtrNumero
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents c_sle_tc As MideVan.CtrNumero
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents c_cato As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents c_slu_ag As MideVan.CtrNumero
    Friend WithEvents c_slu_f0 As MideVan.CtrNumero
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_slu_tc As MideVan.CtrNumero
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents c_caso As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_sle_ss As MideVan.CtrNumero
    Friend WithEvents c_st As MideVan.CtrNumero
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents c_slu_ss As MideVan.CtrNumero
    Friend WithEvents c_imp_spe As System.Windows.Forms.Button
    Friend WithEvents c_imp_altelin As System.Windows.Forms.Button
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents c_loc_lon As MideVan.CtrNumero
    Friend WithEvents c_loc_lat As MideVan.CtrNumero
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents c_loc_nom As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
