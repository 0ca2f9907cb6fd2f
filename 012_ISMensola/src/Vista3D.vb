''' <summary>
''' Shows a 3D scene in the c_dirX control and lets the user choose what is drawn, the camera view,
''' the mouse mode and the background colour, and save a JPEG of the view. Each display checkbox
''' goes through Ridisegna3D, which fills a new primitive list with Disegno3D and hands it to c_dirX
''' in place of the previous contents. The m_DisattivaEvento flag is shared by the load sequence and
''' the checkbox handlers, so the scene is built once in Load before any checkbox can trigger a
''' redraw. Press-and-hold navigation works through the ct field: the bt_ buttons' mouse handlers
''' set or clear it, and Timer1_Tick reads it and sends the matching keystroke to c_dirX on each
''' tick.
''' </summary>
Public Class Vista3D

    '----------------------------------------------------------------
    Public Property FormPrincipale As Principale
        Get
            Return m_prc
        End Get
        Set(value As Principale)
            m_prc = value
        End Set
    End Property
    Private m_prc As Principale

    '-----------------------------------------------------------------
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ' Closes the form, the same as the Chiudi3D menu item.
        Me.Close()
    End Sub

    '-----------------------------------------------------------------
    Private Function Disegno3DConvertiColore(ByVal c As System.Drawing.Color) As Microsoft.Xna.Framework.Color
        ' Copies each of the R, G, B and A bytes (0 to 255) into the XNA colour, so transparency
        ' carries over; for example, ARGB (128, 255, 0, 0) becomes XNA (255, 0, 0, 128).
        Dim cxna As New Microsoft.Xna.Framework.Color(CInt(c.R), CInt(c.G), CInt(c.B), CInt(c.A))
        Return cxna
    End Function

    '-----------------------------------------------------------
    Public Sub Ridisegna3D()
        ' A new list is built on every call, so nothing from an earlier redraw is passed on to
        ' Disegno3D.
        Dim prims As New List(Of MideVan.XnaElemento)
        Disegno3D(prims)
        ' XnaScenaSvuota is called only after the new list has been filled, and then the list is
        ' added as a whole, so every redraw puts the current primitives in place of the previous
        ' ones.
        Me.c_dirX.XnaScenaSvuota()
        Me.c_dirX.XnaScenaAggiungi(prims)
    End Sub

    ' ---------------------------------------------------------------------
    Private Sub Vista3D_Load(sender As Object, e As EventArgs) Handles Me.Load
        '     Disabilito l'evento di checkChanged
        m_DisattivaEvento = True
        '    Disegno il 3D
        Ridisegna3D()
        '     Mi posiziono di fronte al muro
        Me.c_dirX.XnaVistaOttimizza(MideVan.XnaBase.VistaStandard.Nord1)
        '    Riabilito CheckChanged
        m_DisattivaEvento = False
    End Sub
    ''' <summary>
    ''' Button9, Button7, Button8, Button1, Button2 and Button3 each move the camera to one fixed
    ''' standard view. Button3 and bt_9 use Nord1, the same view that Load sets.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Me.c_dirX.XnaVistaOttimizza(MideVan.XnaBase.VistaStandard.Sud)
    End Sub
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Me.c_dirX.XnaVistaOttimizza(MideVan.XnaBase.VistaStandard.Est)
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Me.c_dirX.XnaVistaOttimizza(MideVan.XnaBase.VistaStandard.Ovest)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.c_dirX.XnaVistaOttimizza(MideVan.XnaBase.VistaStandard.NordEst1)
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.c_dirX.XnaVistaOttimizza(MideVan.XnaBase.VistaStandard.NordOvest2)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.c_dirX.XnaVistaOttimizza(MideVan.XnaBase.VistaStandard.Nord1)
    End Sub
    ''' <summary>
    ''' Every display checkbox, including cb_carichi, rebuilds the whole scene. The guard skips
    ''' changes made while m_DisattivaEvento is True, so nothing is redrawn until Load has finished.
    ''' </summary>
    Private Sub cb_assi_CheckedChanged(sender As Object, e As EventArgs) Handles cb_assi.CheckedChanged
        If m_DisattivaEvento Then Return
        Ridisegna3D()
    End Sub

    Private Sub cb_mensola_CheckedChanged(sender As Object, e As EventArgs) Handles cb_mensola.CheckedChanged
        If m_DisattivaEvento Then Return
        Ridisegna3D()
    End Sub

    Private Sub cb_mens_trasp_CheckedChanged(sender As Object, e As EventArgs) Handles cb_mens_trasp.CheckedChanged
        If m_DisattivaEvento Then Return
        Ridisegna3D()
    End Sub

    Private Sub cb_ferri_CheckedChanged(sender As Object, e As EventArgs) Handles cb_ferri.CheckedChanged
        If m_DisattivaEvento Then Return
        Ridisegna3D()
    End Sub

    Private Sub cb_ferri_pieni_CheckedChanged(sender As Object, e As EventArgs) Handles cb_ferri_pieni.CheckedChanged
        If m_DisattivaEvento Then Return
        Ridisegna3D()
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Same mouse mode as the Rotazione menu item. Button4 and the Traslazione item share the
        ' other mode in the same way.
        Me.c_dirX.XnaModoMouse = MideVan.CtrMiniXna.ModoMouse.GiroAssoluto
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Me.c_dirX.XnaModoMouse = MideVan.CtrMiniXna.ModoMouse.TrasRispettoCamera
    End Sub

    ''' <summary>
    ''' Starts True because VB runs field initializers before the constructor body. CheckedChanged
    ''' events raised while InitializeComponent sets the checkboxes are therefore ignored, and Load
    ''' clears the flag after the first draw.
    ''' </summary>
    Private m_DisattivaEvento As Boolean = True
    '-------------------------------------------------------------------------
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Runs after InitializeComponent, so all designer controls already exist when the form is
        ' scaled.
        MideVan.WGui.ScalaFontDpi(Me, 96)
    End Sub

    Private Sub Chiudi3DToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Chiudi3DToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub TraslazionetastoCentraleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TraslazionetastoCentraleToolStripMenuItem.Click
        Me.c_dirX.XnaModoMouse = MideVan.CtrMiniXna.ModoMouse.TrasRispettoCamera
    End Sub

    Private Sub RotazionetastoCentraleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RotazionetastoCentraleToolStripMenuItem.Click
        Me.c_dirX.XnaModoMouse = MideVan.CtrMiniXna.ModoMouse.GiroAssoluto
    End Sub

    Private Sub OttimizzaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OttimizzaToolStripMenuItem.Click
        ' Called with no standard view, unlike the view buttons, which each pass a fixed
        ' VistaStandard.
        Me.c_dirX.XnaVistaOttimizza()
    End Sub

    Private Sub cb_carichi_CheckedChanged(sender As Object, e As EventArgs) Handles cb_carichi.CheckedChanged
        If m_DisattivaEvento Then Return
        Ridisegna3D()
    End Sub

    ''' <summary>
    ''' Shared by the MouseDown, MouseUp and MouseLeave handlers of bt_1 to bt_8, bt_10 and bt_11
    ''' and by Timer1_Tick. Nessuno means no button is held, so the timer sends nothing.
    ''' </summary>
    Private ct As CheTasto = CheTasto.Nessuno
    Private Enum CheTasto
        Nessuno
        Su
        OrizGiu
        Sx
        VertDx
        VertSx
        Dx
        OrizSu
        Giu
        ZoomPiu
        ZoomMeno
    End Enum
    ''' <summary>
    ''' On each tick, if a navigation button is held, c_dirX gets focus first, because SendKeys goes
    ''' to the focused control. Then one keystroke is sent. Holding a button repeats the key once
    ''' per tick; for example, five ticks with bt_10 held send {UP} five times. When ct is Nessuno
    ''' no Case matches and no key is sent.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Select Case ct
            Case CheTasto.Su
                Me.c_dirX.Focus()
                SendKeys.Send("{E}")
            Case CheTasto.Giu
                Me.c_dirX.Focus()
                SendKeys.Send("{Q}")
            Case CheTasto.Dx
                Me.c_dirX.Focus()
                SendKeys.Send("{RIGHT}")
            Case CheTasto.Sx
                Me.c_dirX.Focus()
                SendKeys.Send("{LEFT}")
            Case CheTasto.OrizGiu
                Me.c_dirX.Focus()
                SendKeys.Send("{I}")
            Case CheTasto.OrizSu
                Me.c_dirX.Focus()
                SendKeys.Send("{K}")
            Case CheTasto.VertDx
                Me.c_dirX.Focus()
                SendKeys.Send("{U}")
            Case CheTasto.VertSx
                Me.c_dirX.Focus()
                SendKeys.Send("{J}")
            Case CheTasto.ZoomPiu
                Me.c_dirX.Focus()
                SendKeys.Send("{UP}")
            Case CheTasto.ZoomMeno
                Me.c_dirX.Focus()
                SendKeys.Send("{DOWN}")
        End Select
    End Sub

    ''' <summary>
    ''' MouseDown starts the repeat. Both MouseUp and MouseLeave reset ct, so dragging the pointer
    ''' off a button while it is pressed also stops the keystrokes. Every press-and-hold button
    ''' below follows this same pattern.
    ''' </summary>
    Private Sub bt_1_MouseDown(sender As Object, e As MouseEventArgs) Handles bt_1.MouseDown
        ct = CheTasto.Su
    End Sub


    Private Sub bt_1_MouseLeave(sender As Object, e As EventArgs) Handles bt_1.MouseLeave
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_1_MouseUp(sender As Object, e As MouseEventArgs) Handles bt_1.MouseUp
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_2_MouseDown(sender As Object, e As MouseEventArgs) Handles bt_2.MouseDown
        ct = CheTasto.OrizGiu
    End Sub


    Private Sub bt_2_MouseLeave(sender As Object, e As EventArgs) Handles bt_2.MouseLeave
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_2_MouseUp(sender As Object, e As MouseEventArgs) Handles bt_2.MouseUp
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_3_MouseDown(sender As Object, e As MouseEventArgs) Handles bt_3.MouseDown
        ct = CheTasto.Sx
    End Sub


    Private Sub bt_3_MouseLeave(sender As Object, e As EventArgs) Handles bt_3.MouseLeave
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_3_MouseUp(sender As Object, e As MouseEventArgs) Handles bt_3.MouseUp
        ct = CheTasto.Nessuno
    End Sub

    ''' <summary>
    ''' Unlike bt_1 to bt_8, bt_9 acts on Click and sets the Nord1 view once, with no repeat through
    ''' the timer.
    ''' </summary>
    Private Sub bt_9_Click(sender As Object, e As EventArgs) Handles bt_9.Click
        Me.c_dirX.XnaVistaOttimizza(MideVan.XnaBase.VistaStandard.Nord1)
    End Sub

    Private Sub bt_4_MouseDown(sender As Object, e As MouseEventArgs) Handles bt_4.MouseDown
        ct = CheTasto.VertDx
    End Sub


    Private Sub bt_4_MouseLeave(sender As Object, e As EventArgs) Handles bt_4.MouseLeave
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_4_MouseUp(sender As Object, e As MouseEventArgs) Handles bt_4.MouseUp
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_5_MouseDown(sender As Object, e As MouseEventArgs) Handles bt_5.MouseDown
        ct = CheTasto.VertSx
    End Sub

    Private Sub bt_5_MouseLeave(sender As Object, e As EventArgs) Handles bt_5.MouseLeave
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_5_MouseUp(sender As Object, e As MouseEventArgs) Handles bt_5.MouseUp
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_6_MouseDown(sender As Object, e As MouseEventArgs) Handles bt_6.MouseDown
        ct = CheTasto.Dx
    End Sub

    Private Sub bt_6_MouseLeave(sender As Object, e As EventArgs) Handles bt_6.MouseLeave
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_6_MouseUp(sender As Object, e As MouseEventArgs) Handles bt_6.MouseUp
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_7_MouseDown(sender As Object, e As MouseEventArgs) Handles bt_7.MouseDown
        ct = CheTasto.OrizSu
    End Sub

    Private Sub bt_7_MouseLeave(sender As Object, e As EventArgs) Handles bt_7.MouseLeave
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_7_MouseUp(sender As Object, e As MouseEventArgs) Handles bt_7.MouseUp
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_8_MouseDown(sender As Object, e As MouseEventArgs) Handles bt_8.MouseDown
        ct = CheTasto.Giu
    End Sub

    Private Sub bt_8_MouseLeave(sender As Object, e As EventArgs) Handles bt_8.MouseLeave
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_8_MouseUp(sender As Object, e As MouseEventArgs) Handles bt_8.MouseUp
        ct = CheTasto.Nessuno
    End Sub

    Private Sub cb_vistaMan_CheckedChanged(sender As Object, e As EventArgs) Handles cb_vistaMan.CheckedChanged
        ' All eleven manual navigation buttons are shown or hidden together, so their visibility
        ' always matches cb_vistaMan.Checked.
        If Me.cb_vistaMan.Checked Then
            Me.bt_1.Visible = True
            Me.bt_2.Visible = True
            Me.bt_3.Visible = True
            Me.bt_4.Visible = True
            Me.bt_5.Visible = True
            Me.bt_6.Visible = True
            Me.bt_7.Visible = True
            Me.bt_8.Visible = True
            Me.bt_9.Visible = True
            Me.bt_10.Visible = True
            Me.bt_11.Visible = True
        Else
            Me.bt_1.Visible = False
            Me.bt_2.Visible = False
            Me.bt_3.Visible = False
            Me.bt_4.Visible = False
            Me.bt_5.Visible = False
            Me.bt_6.Visible = False
            Me.bt_7.Visible = False
            Me.bt_8.Visible = False
            Me.bt_9.Visible = False
            Me.bt_10.Visible = False
            Me.bt_11.Visible = False
        End If
    End Sub

    Private Sub bt_10_MouseDown(sender As Object, e As MouseEventArgs) Handles bt_10.MouseDown
        ct = CheTasto.ZoomPiu
    End Sub

    Private Sub bt_10_MouseLeave(sender As Object, e As EventArgs) Handles bt_10.MouseLeave
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_10_MouseUp(sender As Object, e As MouseEventArgs) Handles bt_10.MouseUp
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_11_MouseDown(sender As Object, e As MouseEventArgs) Handles bt_11.MouseDown
        ct = CheTasto.ZoomMeno
    End Sub

    Private Sub bt_11_MouseLeave(sender As Object, e As EventArgs) Handles bt_11.MouseLeave
        ct = CheTasto.Nessuno
    End Sub

    Private Sub bt_11_MouseUp(sender As Object, e As MouseEventArgs) Handles bt_11.MouseUp
        ct = CheTasto.Nessuno
    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged
        ' Button10.BackColor stores the last custom colour, so unchecking and checking again
        ' restores that colour instead of white.
        If Me.CheckBox2.Checked Then
            Me.c_dirX.BackColor = Me.Button10.BackColor
        Else
            Me.c_dirX.BackColor = Color.White
        End If
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs) Handles Button10.Click
        ' The colour picker opens only while the custom background is enabled. Otherwise the click
        ' does nothing.
        If Me.CheckBox2.Checked = False Then Return
        Dim f As New MideVan.FrmColore
        f.ColColore = Me.c_dirX.BackColor
        ' On Cancel both colours stay as they were. On OK the control and Button10 get the same
        ' colour, so CheckBox2 can restore it later.
        If f.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.c_dirX.BackColor = f.ColColore
            Me.Button10.BackColor = f.ColColore

        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here
        ' explicitly.
        f.Dispose()
    End Sub

    Private Sub SalvaImmagineToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SalvaImmagineToolStripMenuItem.Click
        ' FilterIndex is 1-based, so 1 selects the JPG filter. DefaultExt adds .jpg when the user
        ' types a name without an extension.
        Me.SaveFileDialog1.Filter = "File Mensola (*.jpg )|*.jpg|Tutti i file (*.*)|*.*"
        Me.SaveFileDialog1.FilterIndex = 1
        Me.SaveFileDialog1.DefaultExt = "jpg"
        If Me.SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The screenshot is written only if the dialog returns OK. Cancelling leaves no file.
            Me.c_dirX.XnaSalvaScreenshotJpg(Me.SaveFileDialog1.FileName)
        End If
    End Sub
End Class
