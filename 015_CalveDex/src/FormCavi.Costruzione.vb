Partial Public Class FormCavi
    Inherits System.Windows.Forms.Form

    Public Sub New()
        ' Set before InitializeComponent so that handlers raised while the designer creates and
        ' fills the controls see events as disabled; it is cleared only after the first drawing.
        m_DisattivaEvento = True
        ' Read before InitializeComponent and the maximize below, so it holds the form's default
        ' state rather than the designer or maximized one.
        m_wsold = Me.WindowState
        InitializeComponent()

        ' Finestra a tutto schermo?
        If g_dp.ParGlo(0).ParBoolean(3) Then
            ' Applied after InitializeComponent so it overrides the designer's window state.
            Me.WindowState = FormWindowState.Maximized
        End If

        ' p.panel contorni
        c_pancol0.Width = c_splcon0.Panel2.ClientSize.Width - 6
        ' The width leaves a 6 pixel margin, e.g. 400 becomes 394; anchoring left and right
        ' afterwards keeps that margin when the splitter panel resizes.
        c_pancol0.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        ' posizione toolbar

        c_tool.Location = New System.Drawing.Point(c_menu.Location.X, c_menu.Location.Y + c_menu.Height)
        ' This depends on c_tool having just been moved under the menu, so the second toolbar sits
        ' right of it on the same row.
        c_tool_inp.Location = New System.Drawing.Point(c_tool.Location.X + c_tool.Size.Width, c_tool.Location.Y)
        ' Mono's ToolStripPanel puts its strips in rows by TabIndex, not by Location, and docks
        ' one row high: the menu goes first and the panel keeps the height of its rows.
        c_menu.TabIndex = 0 : c_tool.TabIndex = 1 : c_tool_inp.TabIndex = 2
        ToolStripContainer1.TopToolStripPanel.AutoSize = False
        ' Mono sizes a ToolStripTextBox to its text (none: 0 wide), not to its Size: the designed
        ' width is kept as the box's minimum.
        c_tool_inp_txt.TextBox.MinimumSize = New System.Drawing.Size(100, 0)

        ' inizializza scorrevole orizzontale cad
        Dim xmi As Double
        Dim xma As Double
        ' Both ends are returned by reference; the view starts at the beam's minimum x.
        g_db.ln3_estremi_x_intera_trave(xmi, xma)
        m_x = xmi

        ' rinfresca controlli tab personalizzati
        CtrImposta()
        ' Still runs before m_DisattivaEvento is cleared.
        CtrAggiorna()
        ' aggiorna finestra cad
        CtrDisegnaCad(True)

        ' attiva eventi
        m_DisattivaEvento = False

        ' Scaling comes last, after the sizes and positions above were set with unscaled fonts.
        If g_dp.ParGlo(0).ParBoolean(4) Then
            MideVan.WGui.ScalaFontDpi(Me, 96) 'dpi 1.25/1.5 = 120/144
        End If

    End Sub

    Friend Property FormPrincipale As Principale
        Get
            Return m_prc
        End Get
        Set(value As Principale)
            m_prc = value
        End Set
    End Property

End Class
