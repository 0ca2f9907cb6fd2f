' Draws button-like parts with themed renderers when visual styles are on and with classic
' ControlPaint otherwise, maps ContentAlignment to TextFormatFlags, finds the control a context
' menu was opened on, and rescales fonts down a control tree, skipping children that share their
' parent's font.
Imports System.Windows.Forms
Public Module WGui
  Public Sub DisegnaTasto(ByVal gr As System.Drawing.Graphics, ByVal fo As System.Drawing.Font, ByVal tes As String, ByVal r As System.Drawing.Rectangle)
    If Application.RenderWithVisualStyles Then
      ButtonRenderer.DrawButton(gr, r, tes, fo, False, VisualStyles.PushButtonState.Normal)
    Else
      ControlPaint.DrawButton(gr, r, ButtonState.Normal)
      ' ControlPaint.DrawButton paints only the face, so the caption is drawn here; NoWrap keeps
      ' it on one line.
      Dim sf = New System.Drawing.StringFormat(System.Drawing.StringFormatFlags.NoWrap)
      gr.DrawString(tes, fo, System.Drawing.SystemBrushes.ControlText, CType(r, Drawing.RectangleF), sf)
      sf.Dispose()
    End If
  End Sub

  Public Sub DisegnaTastoFrecciaSu(ByVal gr As System.Drawing.Graphics, ByVal r As System.Drawing.Rectangle)
    If Application.RenderWithVisualStyles Then
      ScrollBarRenderer.DrawArrowButton(gr, r, VisualStyles.ScrollBarArrowButtonState.UpNormal)
    Else
      ControlPaint.DrawScrollButton(gr, r, System.Windows.Forms.ScrollButton.Up, ButtonState.Normal)
    End If
  End Sub
  Public Sub DisegnaTastoFrecciaGiu(ByVal gr As System.Drawing.Graphics, ByVal r As System.Drawing.Rectangle)
    If Application.RenderWithVisualStyles Then
      ScrollBarRenderer.DrawArrowButton(gr, r, VisualStyles.ScrollBarArrowButtonState.DownNormal)
    Else
      ControlPaint.DrawScrollButton(gr, r, System.Windows.Forms.ScrollButton.Down, ButtonState.Normal)
    End If
  End Sub
  Public Sub DisegnaTastoChiudiSu(ByVal gr As System.Drawing.Graphics, ByVal r As System.Drawing.Rectangle)
    If Application.RenderWithVisualStyles Then
      Dim rend As New VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.ExplorerBar.NormalGroupCollapse.Normal)
      ' Centre the part at its themed size inside r, e.g. a 20-wide r and a 12-wide part shift X
      ' by 4; r is a ByVal structure, so the caller's copy is unchanged.
      Dim siz As Size = rend.GetPartSize(gr, r, VisualStyles.ThemeSizeType.True)
      r.X = r.X + (r.Width - siz.Width) \ 2
      r.Y = r.Y + (r.Height - siz.Height) \ 2
      r.Size = siz
      rend.DrawBackground(gr, r)
    Else
      ' Without themes the collapse glyph becomes an up scroll arrow, and DisegnaTastoApriGiu uses
      ' a down arrow.
      ControlPaint.DrawScrollButton(gr, r, System.Windows.Forms.ScrollButton.Up, ButtonState.Normal)
    End If
  End Sub
  Public Sub DisegnaTastoApriGiu(ByVal gr As System.Drawing.Graphics, ByVal r As System.Drawing.Rectangle)
    If Application.RenderWithVisualStyles Then
      Dim rend As New VisualStyles.VisualStyleRenderer(System.Windows.Forms.VisualStyles.VisualStyleElement.ExplorerBar.NormalGroupExpand.Normal)
      Dim siz As Size = rend.GetPartSize(gr, r, VisualStyles.ThemeSizeType.True)
      r.X = r.X + (r.Width - siz.Width) \ 2
      r.Y = r.Y + (r.Height - siz.Height) \ 2
      r.Size = siz
      rend.DrawBackground(gr, r)
    Else
      ControlPaint.DrawScrollButton(gr, r, System.Windows.Forms.ScrollButton.Down, ButtonState.Normal)
    End If
  End Sub
  Public Function AllOrTestoDaContenuto(ByVal ca As ContentAlignment) As TextFormatFlags
    ' Only the horizontal part of the alignment is kept; the left column gives Default, which is
    ' left, and the center column falls through to HorizontalCenter.
    Select Case ca
      Case ContentAlignment.TopLeft, ContentAlignment.MiddleLeft, ContentAlignment.BottomLeft : Return TextFormatFlags.Default
      Case ContentAlignment.TopRight, ContentAlignment.MiddleRight, ContentAlignment.BottomRight : Return TextFormatFlags.Right
      Case Else : Return TextFormatFlags.HorizontalCenter
    End Select
  End Function

  Public Function AllVeTestoDaContenuto(ByVal ca As ContentAlignment) As TextFormatFlags
    ' Same mapping for the vertical part: top rows give Default, which is top, and middle rows
    ' VerticalCenter.
    Select Case ca
      Case ContentAlignment.TopLeft, ContentAlignment.TopCenter, ContentAlignment.TopRight : Return TextFormatFlags.Default
      Case ContentAlignment.BottomLeft, ContentAlignment.BottomCenter, ContentAlignment.BottomRight : Return TextFormatFlags.Bottom
      Case Else : Return TextFormatFlags.VerticalCenter
    End Select
  End Function

  Public Function ControlloDaMenuContestuale(ByVal sender As Object) As Control
    'quante volte strade diverse, anche se equivalenti? Non tutte funzionano sempre?
    If TypeOf (sender) Is ToolStripMenuItem Then
      Try
        Dim tmi = CType(sender, ToolStripMenuItem)
        Dim cms = CType(tmi.GetCurrentParent(), ContextMenuStrip)
        Return cms.SourceControl
      Catch ex As System.Exception
        'sperare di poter scegliere meglio
      End Try
    ElseIf TypeOf (sender) Is ToolStripItem Then
      Try
        Dim ti = CType(sender, ToolStripItem)
        Dim cms = CType(ti.GetCurrentParent(), ContextMenuStrip)
        Return cms.SourceControl
      Catch ex As System.Exception
        'sperare di poter scegliere meglio
      End Try
    ElseIf TypeOf (sender) Is ContextMenuStrip Then
      Try
        Dim cms = CType(sender, ContextMenuStrip)
        Return cms.SourceControl
      Catch ex As System.Exception
        'sperare di poter scegliere meglio
      End Try
    End If
    Return Nothing
  End Function

  Public Function TextBoxDaNumericUpDown(ByVal nud As NumericUpDown) As TextBox
    ' Reads the NumericUpDown's private field upDownEdit through Util.RecuperaCampoPrivato; the
    ' CType throws if that value is of another type.
    Return CType(Util.RecuperaCampoPrivato(nud, "upDownEdit"), TextBox)
  End Function
  '/ aggiusta i font senza dimensione personalizzata in
  '/ contesti con parent grande e controlli più piccoli
  Public Sub ScalaFontDpi(ByVal ctl As Control, ByVal dpiori As Integer)
    Dim dpimio As Single
    Dim g = ctl.CreateGraphics()
    ' Averages horizontal and vertical DPI; the scale is dpiori over it, e.g. 96 on a 120 screen
    ' gives 0.8.
    dpimio = (g.DpiX + g.DpiY) * 0.5!
    g.Dispose()
    g = Nothing
    ' A DPI at or below 1 gives no usable ratio and equal DPI would scale by 1, so both leave
    ' fonts untouched.
    If dpimio <= 1! Then Exit Sub
    If dpiori = dpimio Then Exit Sub
    Dim s = dpiori / dpimio
    ScalaFont(ctl, s)
  End Sub
  '/ aggiusta il font con scala assoluta default 1.
  Public Sub ScalaFont(ByVal ctl As Control, ByVal sc As Single)
    ScalaFont(ctl, sc, False)
  End Sub
  '/ impl.: aggiusta il font con scala assoluta default 1, e coerenza.
  Private Sub ScalaFont(ByVal ctl As Control, ByVal sc As Single, ByVal cp As Boolean)
    Dim par As Control = ctl.Parent
    Dim fo As Font, f As Font
    ' The root call always rescales; in recursion a child is rescaled only when it has no parent
    ' or a Font object other than the parent's, since one sharing the parent's instance already
    ' got the parent's new font.
    If Not cp OrElse (cp AndAlso (par Is Nothing OrElse par.Font IsNot ctl.Font)) Then
      f = ctl.Font
      fo = New Font(f.FontFamily, sc * f.Size, f.Style, f.Unit, f.GdiCharSet, f.GdiVerticalFont)
      f = Nothing
      ctl.Font = fo
    End If
    Dim ct As Control
    For Each ct In ctl.Controls
      ScalaFont(ct, sc, True)
    Next ct
  End Sub
End Module
