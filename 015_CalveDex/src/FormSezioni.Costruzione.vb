Imports MideVan
Partial Public Class FormSezioni
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts True so that events raised while the constructor sets up the controls can be
    ''' recognised and ignored; it is cleared only once setup is finished.
    ''' </summary>
    Private m_DisattivaEvento As Boolean = True
    Private m_wsold As FormWindowState = Me.WindowState

    Public Sub New()
        Me.InitializeComponent()

        If g_dp.ParGlo(0).ParBoolean(3) Then Me.WindowState = FormWindowState.Maximized
        ' imposta posizione e dimensione dei tooolbar
        Me.c_tool.Location = New Point(Me.c_menu.Location.X, Me.c_menu.Location.Y + Me.c_menu.Height)
        ' Depends on c_tool being placed first, because it sits immediately to its right at the
        ' same height.
        Me.c_tool_inp.Location = New Point(Me.c_tool.Location.X + Me.c_tool.Size.Width, Me.c_tool.Location.Y)
        ' Mono's ToolStripPanel puts its strips in rows by TabIndex, not by Location, and docks
        ' one row high: the menu goes first and the panel keeps the height of its rows.
        Me.c_menu.TabIndex = 0 : Me.c_tool.TabIndex = 1 : Me.c_tool_inp.TabIndex = 2
        Me.ToolStripContainer1.TopToolStripPanel.AutoSize = False
        ' Mono sizes a ToolStripTextBox to its text (none: 0 wide), not to its Size: the designed
        ' width is kept as the box's minimum.
        Me.c_tool_inp_txt.TextBox.MinimumSize = New Size(100, 0)

        ' Set before CtrImposta runs, so that call always sees 0.
        m_psez = 0
        CtrImposta()
        ' Cleared only after CtrImposta, so values it writes into controls are not treated as user
        ' edits.
        m_DisattivaEvento = False
        ' scala i font per dpi personalizzato
        If g_dp.ParGlo(0).ParBoolean(4) Then
            ' 96 is the standard Windows baseline DPI that fonts are scaled from.
            WGui.ScalaFontDpi(Me, 96)
        End If
    End Sub

    Friend Property FormPrincipale() As Principale
        Get
            Return m_prc
        End Get
        Set(ByVal value As Principale)
            m_prc = value
        End Set
    End Property
End Class
