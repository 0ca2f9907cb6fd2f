''' <summary>
''' Controllo per la scelta di un colore
''' </summary>
<System.ComponentModel.DefaultEvent("ISColoreCambiato")>
Partial Public Class CtrRuotaColore

#Region "EVENTI"
  ''' <summary>
  ''' Delegato per l'evento "Colore cambiato"
  ''' </summary>
  ''' <param name="sender">Controllo</param>
  ''' <param name="e">Argomenti dell'evento</param>
  Public Delegate Sub ISColoreCambiatoEventHandler(sender As Object, e As EventArgs)

  ''' <summary>
  ''' Evento: "Colore cambiato"
  ''' </summary>
  Public Event ISColoreCambiato As ISColoreCambiatoEventHandler

  ''' <summary>
  ''' Delegato per l'evento "Colore click"
  ''' </summary>
  ''' <param name="sender">Controllo</param>
  ''' <param name="e">Argomenti dell'evento</param>
  Public Delegate Sub ISColoreClickEventHandler(sender As Object, e As EventArgs)

  ''' <summary>
  ''' Evento: "Colore click"
  ''' </summary>
  Public Event ISColoreClick As ISColoreClickEventHandler

  ''' <summary>
  ''' Delegato per l'evento "Colore double click"
  ''' </summary>
  ''' <param name="sender">Controllo</param>
  ''' <param name="e">Argomenti dell'evento</param>
  Public Delegate Sub ISColoreDoubleClickEventHandler(sender As Object, e As EventArgs)

  ''' <summary>
  ''' Evento: "Colore double click"
  ''' </summary>
  Public Event ISColoreDoubleClick As ISColoreDoubleClickEventHandler

#End Region

#Region "Proprietà"
  ''' <summary>
  ''' Proprietà: Colore
  ''' </summary>
  <System.ComponentModel.Category("MideVan")>
  <System.ComponentModel.Description("Colore")>
  Public Property ColColore As Color
    Get
      Return m_col
    End Get
    Set(value As Color)
      m_col = value
      ' Setting the property moves the markers and repaints but never raises ISColoreCambiato;
      ' only clicks do.
      ImpostaPunti(m_col)
      Me.Invalidate()
    End Set
  End Property
  ''' <summary>
  ''' Ripristina valore predefinito di ColColore
  ''' </summary>
  Friend Sub ResetColColore()
    ' Gray must match the default that ShouldSerializeColColore compares against.
    m_col = Color.Gray
    ImpostaPunti(m_col)
    Me.Invalidate()
  End Sub

  ''' <summary>
  ''' Determina se serializzare ColColore
  ''' </summary>
  ''' <returns>True se serializzare ColColore</returns>
  Friend Function ShouldSerializeColColore() As Boolean
    ' ARGB values are compared because Color equality also compares names, so a colour built from
    ' Gray's components would not equal Color.Gray.
    Return Not (m_col.ToArgb = Color.Gray.ToArgb)
  End Function

#End Region

#Region "Variabili membro"
  Private Const m_numcol As Integer = 1536
  Private m_col As Color
  Private m_ptruo As Point              'punto corrente sulla ruota
  Private m_ptbar As Point              'punto corrente sulla barra
  Private m_oo As Boolean               'orientamento (False=orizzontale True=verticale)
  Private m_rruo As Rectangle           'rettangolo della ruota
  Private m_rbar As Rectangle           'retangolo della barra
  Private m_rcol As Rectangle           'rettangolo del color

#End Region

#Region "Funzioni private"
  ''' <summary>
  ''' Restituisce i colori della ruota
  ''' </summary>
  ''' <returns>Array dei colori</returns>
  Private Function CalcolaColoriRuota() As Color()
    Dim cols(m_numcol - 1) As Color

    For i = 0 To m_numcol - 1
      ' Colour i pairs by index with point i from CalcolaPuntiRuota, both at angle i * 360 / 1536
      ' (0.234375 degrees apart).
      cols(i) = Col.HslInRgb(i * 360.0F / 1536.0F, 1.0F, 0.5F)
    Next

    Return cols
  End Function

  ''' <summary>
  ''' Restituisce i punti della ruota
  ''' </summary>
  ''' <param name="rct">Rettangolo libero della ruota</param>
  ''' <param name="r01">Raggio in percentuale</param>
  Private Function CalcolaPuntiRuota(rct As Rectangle, r01 As Double) As Point()
    Dim pts(m_numcol - 1) As Point

    For i = 0 To m_numcol - 1
      pts(i) = CalcolaPuntoRuota(rct, r01, i * 360.0R / 1536.0R)
    Next

    Return pts
  End Function

  ''' <summary>
  ''' Restituisce il punto della ruota che si trova in corrispondenza dell'angolo specificato (in gradi)
  ''' </summary>
  ''' <param name="rct">Rettangolo della ruota</param>
  ''' <param name="r01">Raggio 0..1</param>
  ''' <param name="ang">Angolo in gradi</param>
  Private Function CalcolaPuntoRuota(rct As Rectangle, r01 As Double, ang As Double) As Point
    Dim rad = ang * Math.PI / 180.0R
    Dim cnt = New Point(rct.X + rct.Width \ 2, rct.Y + rct.Height \ 2)

    ' Y is subtracted because screen Y grows downward, so angles run counterclockwise. With a
    ' 100x100 rectangle at the origin, r01 = 1 and 90 degrees give (50, 0).
    Return New Point(cnt.X + CInt(Math.Floor(r01 * 0.5 * rct.Width * Math.Cos(rad))), cnt.Y - CInt(Math.Floor(r01 * 0.5 * rct.Height * Math.Sin(rad))))
  End Function

  ''' <summary>
  ''' Divide l'area del controllo: la ruota occupa il quadrato piu' grande all'inizio del lato
  ''' lungo (lasciando almeno un quarto del lato), barra della luminosita' e colore si dividono il
  ''' resto. Con il controllo piu' largo che alto la barra e' verticale, altrimenti orizzontale.
  ''' </summary>
  ''' <param name="rct">Area libera del controllo</param>
  Private Sub CalcolaRettangoli(rct As Rectangle)
    Const spz As Integer = 4              'spazio tra le parti
    Dim d As Integer, r As Integer

    m_oo = rct.Width >= rct.Height
    If m_oo Then
      d = Math.Max(0, Math.Min(rct.Height, rct.Width - rct.Width \ 4))
      r = Math.Max(0, rct.Width - d - 2 * spz)
      m_rruo = New Rectangle(rct.X, rct.Y, d, d)
      m_rbar = New Rectangle(rct.X + d + spz, rct.Y, r \ 2, rct.Height)
      m_rcol = New Rectangle(m_rbar.Right + spz, rct.Y, r - r \ 2, rct.Height)
    Else
      d = Math.Max(0, Math.Min(rct.Width, rct.Height - rct.Height \ 4))
      r = Math.Max(0, rct.Height - d - 2 * spz)
      m_rruo = New Rectangle(rct.X, rct.Y, d, d)
      m_rbar = New Rectangle(rct.X, rct.Y + d + spz, rct.Width, r \ 2)
      m_rcol = New Rectangle(rct.X, m_rbar.Bottom + spz, rct.Width, r - r \ 2)
    End If
  End Sub

  ''' <summary>
  ''' Imposta il punto sulla ruota e il colore corrispondente
  ''' </summary>
  ''' <param name="pt">Punto</param>
  Private Sub ImpostaPuntoRuota(pt As Point)
    Dim ptc = New Point(m_rruo.X + m_rruo.Width \ 2, m_rruo.Y + m_rruo.Height \ 2)
    Dim dx = pt.X - ptc.X
    Dim dy = pt.Y - ptc.Y
    Dim ang = WGdi.AngoloVettoreGC(dx, dy)
    Dim pt1 = CalcolaPuntoRuota(m_rruo, 1, ang)
    Dim dxe = pt1.X - ptc.X
    Dim dye = pt1.Y - ptc.Y
    Dim lre = Math.Sqrt(dxe * dxe + dye * dye)
    ' The hit test uses the whole rectangle, so a corner click lies outside the ellipse; it is
    ' clamped to the rim, giving saturation at most 1.
    Dim lra = Math.Min(Math.Sqrt(dx * dx + dy * dy), lre)
    Dim coltmp As Color
    Dim h As Single, s As Single, l As Single

    m_ptruo = CalcolaPuntoRuota(m_rruo, lra / lre, ang)

    ' Black and white have lightness 0 or 1, where hue and saturation change nothing, so lightness
    ' resets to 0.5 and the bar marker to its middle; otherwise a wheel click could never leave
    ' black or white.
    If (m_col.R = 0 AndAlso m_col.G = 0 AndAlso m_col.B = 0) OrElse (m_col.R = 255 AndAlso m_col.G = 255 AndAlso m_col.B = 255) Then
      l = 0.5
      m_ptbar.X = m_rbar.X + m_rbar.Width \ 2
      m_ptbar.Y = m_rbar.Y + m_rbar.Height \ 2
    Else
      Call Col.RgbInHsl(m_col.R, m_col.G, m_col.B, h, s, l)
    End If

    ' Saturation is the distance ratio: rim at 100 px and a click 40 px from the centre give 0.4.
    coltmp = Col.HslInRgb(CSng(ang), CSng(lra / lre), l)

    ' Only the RGB part changes; the alpha already in the colour is kept.
    m_col = Color.FromArgb(m_col.A, coltmp)
  End Sub

  ''' <summary>
  ''' Imposta il punto sulla barra e il colore corrispondente
  ''' </summary>
  ''' <param name="pt">Punto</param>
  Private Sub ImpostaPuntoBarra(pt As Point)
    Dim coltmp As Color
    Dim h As Single, lc As Single, l As Single = 0.5

    If m_oo Then  'verticale
      If pt.Y < m_rbar.Y Then
        m_ptbar.Y = m_rbar.Y
      ElseIf pt.Y > m_rbar.Y + m_rbar.Height Then
        m_ptbar.Y = m_rbar.Y + m_rbar.Height
      Else
        m_ptbar.Y = pt.Y
      End If
      m_ptbar.X = m_rbar.X + m_rbar.Width \ 2
      ' Top is lightness 1 and bottom 0, matching the white-to-black gradient. With height 200, a
      ' click 50 px below the top gives 0.75.
      l = 1 - CSng(pt.Y - m_rbar.Y) / m_rbar.Height
    Else
      If pt.X < m_rbar.X Then
        m_ptbar.X = m_rbar.X
      ElseIf pt.X > m_rbar.X + m_rbar.Width Then
        m_ptbar.X = m_rbar.X + m_rbar.Width
      Else
        m_ptbar.X = pt.X
      End If
      m_ptbar.Y = m_rbar.Y + m_rbar.Height \ 2
      l = 1 - CSng(pt.X - m_rbar.X) / m_rbar.Width
    End If

    Dim s As Single
    ' Only hue and saturation are kept from the current colour; lightness comes from the bar.
    Call Col.RgbInHsl(m_col.R, m_col.G, m_col.B, h, s, lc)

    coltmp = Col.HslInRgb(h, s, l)

    m_col = Color.FromArgb(m_col.A, coltmp)
  End Sub

  ''' <summary>
  ''' Imposta i punti della ruota e della barra in corrispondenza del colore
  ''' </summary>
  ''' <param name="cl">Colore</param>
  Private Sub ImpostaPunti(cl As Color)
    Dim h As Single, s As Single, l As Single

    ' The outputs land in h, l, s order, so below l holds saturation (wheel radius) and s holds
    ' lightness (bar position).
    Call Col.RgbInHsl(cl.R, cl.G, cl.B, h, l, s)

    m_ptruo = CalcolaPuntoRuota(m_rruo, l, h)

    If m_oo Then  'verticale
      m_ptbar.X = m_rbar.X + m_rbar.Width \ 2
      m_ptbar.Y = m_rbar.Y + CInt((1 - s) * m_rbar.Height)
    Else
      m_ptbar.X = m_rbar.X + CInt((1 - s) * m_rbar.Width)
      m_ptbar.Y = m_rbar.Y + m_rbar.Height \ 2
    End If
  End Sub

  ''' <summary>
  ''' Disegna il controllo
  ''' </summary>
  ''' <param name="g">Contesto grafico</param>
  ''' <param name="rruo">Rettangolo della ruota</param>
  ''' <param name="rbar">Rettangolo della barra</param>
  ''' <param name="rcol">Rettangolo del colore</param>
  ''' <param name="oo">Orientamento della barra vero=verticale falso=orizzontale</param>
  Private Sub Disegna(g As Graphics, rruo As Rectangle, rbar As Rectangle, rcol As Rectangle, oo As Boolean)
    DisegnaRuota(g, rruo)
    DisegnaBarra(g, rbar, oo)
    DisegnaColore(g, rcol)
  End Sub

  ''' <summary>
  ''' Disegna la ruota
  ''' </summary>
  ''' <param name="g">Contesto grafico</param>
  ''' <param name="rct">Rettangolo della ruota</param>
  Private Sub DisegnaRuota(g As Graphics, rct As Rectangle)
    Dim cnt = New Point(rct.X + rct.Width \ 2, rct.Y + rct.Height \ 2)
    Dim pts = CalcolaPuntiRuota(rct, 1.0)
    Dim cols = CalcolaColoriRuota()
    Dim plg = New System.Drawing.Drawing2D.PathGradientBrush(pts)

    plg.CenterPoint = New PointF(cnt.X, cnt.Y)
    plg.CenterColor = Color.White
    plg.SurroundColors = cols

    g.FillEllipse(plg, rct)

    plg.Dispose()

    ' Outlines cover width + 1 pixels, so shrinking by one keeps the border inside the filled
    ' area. Rectangle is a structure, so the caller's value is unchanged.
    rct.Width -= 1
    rct.Height -= 1

    g.DrawEllipse(Pens.Black, rct)
    g.DrawRectangle(Pens.Black, m_ptruo.X - 3, m_ptruo.Y - 3, 6, 6)
  End Sub

  ''' <summary>
  ''' Disegna la barra
  ''' </summary>
  ''' <param name="g">Contesto grafico</param>
  ''' <param name="rct">Rettangolo della barra</param>
  ''' <param name="oo">Orientamento della barra vero=verticale falso=orizzontale</param>
  Private Sub DisegnaBarra(g As Graphics, rct As Rectangle, oo As Boolean)
    Dim coltmp As Color
    Dim h As Single, s As Single, l As Single
    Dim lgb As System.Drawing.Drawing2D.LinearGradientBrush
    Dim lgm As System.Drawing.Drawing2D.LinearGradientMode
    Dim cb As System.Drawing.Drawing2D.ColorBlend

    Call Col.RgbInHsl(m_col.R, m_col.G, m_col.B, h, s, l)

    ' The bar middle shows the current hue and saturation at lightness 0.5, so the gradient spans
    ' lightness 1, 0.5, 0.
    coltmp = Col.HslInRgb(h, s, 0.5F)

    lgm = System.Drawing.Drawing2D.LinearGradientMode.Vertical

    If Not oo Then lgm = System.Drawing.Drawing2D.LinearGradientMode.Horizontal

    ' The two black colours are replaced by InterpolationColors below.
    lgb = New System.Drawing.Drawing2D.LinearGradientBrush(rct, Color.Black, Color.Black, lgm)

    cb = New System.Drawing.Drawing2D.ColorBlend
    cb.Positions = New Single() {0.0F, 0.5F, 1.0F}
    cb.Colors = New Color() {Color.White, coltmp, Color.Black}

    lgb.InterpolationColors = cb

    g.FillRectangle(lgb, rct)

    lgb.Dispose()

    rct.Width -= 1
    rct.Height -= 1

    g.DrawRectangle(Pens.Black, rct)

    If oo Then
      g.DrawLine(Pens.Black, CType(m_rbar.X, Single), CType(m_ptbar.Y, Single), CType(m_rbar.X + m_rbar.Width, Single), CType(m_ptbar.Y, Single))
    Else
      g.DrawLine(Pens.Black, CType(m_ptbar.X, Single), CType(m_rbar.Y, Single), CType(m_ptbar.X, Single), CType(m_rbar.Y + m_rbar.Height, Single))
    End If
  End Sub

  ''' <summary>
  ''' Disegna il colore
  ''' </summary>
  ''' <param name="g">Contesto grafico</param>
  ''' <param name="rct">Rettangolo del colore</param>
  Private Sub DisegnaColore(g As Graphics, rct As Rectangle)
    ' The swatch is always opaque, whatever the colour's alpha.
    Dim sb As New System.Drawing.SolidBrush(Color.FromArgb(255, m_col))

    g.FillRectangle(sb, rct)

    sb.Dispose()

    rct.Width -= 1
    rct.Height -= 1

    g.DrawRectangle(Pens.Black, rct)
  End Sub
#End Region

#Region "Gestione eventi"
  Private Sub SegnalaColoreCambiato()
    RaiseEvent ISColoreCambiato(Me, EventArgs.Empty)
  End Sub

  Private Sub SegnalaColoreClick()
    RaiseEvent ISColoreClick(Me, EventArgs.Empty)
  End Sub

  Private Sub SegnalaColoreDoubleClick()
    RaiseEvent ISColoreDoubleClick(Me, EventArgs.Empty)
  End Sub

#End Region

#Region "Metodi sovrascritti"
  ''' <summary>
  ''' Disegno
  ''' </summary>
  ''' <param name="e">Argomenti dell'evento</param>
  Protected Overrides Sub OnPaint(e As PaintEventArgs)
    MyBase.OnPaint(e)

    Try
      Dim rct = Me.ClientRectangle

      Disegna(e.Graphics, m_rruo, m_rbar, m_rcol, m_oo)
    Catch ex As System.Exception

    End Try

  End Sub

  ''' <summary>
  ''' Ridimensionamento
  ''' </summary>
  ''' <param name="e">Argomenti dell'evento</param>
  Protected Overrides Sub OnResize(e As EventArgs)
    MyBase.OnResize(e)

    Dim rct = Me.ClientRectangle

    CalcolaRettangoli(rct)

    ' Markers are stored in pixels, so they are rebuilt from the colour whenever the rectangles
    ' change.
    ImpostaPunti(m_col)

    Me.Invalidate()
  End Sub


  ''' <summary>
  ''' Doppio click sul mouse
  ''' </summary>
  ''' <param name="e">Argomenti dell'evento</param>
  Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
    MyBase.OnMouseDoubleClick(e)

    If m_rcol.Contains(e.Location) Then
      SegnalaColoreDoubleClick()
    End If
  End Sub

  ''' <summary>
  ''' Click del mouse
  ''' </summary>
  ''' <param name="e">Argomenti dell'evento</param>
  Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
    MyBase.OnMouseClick(e)

    ' The wheel is tested first, then the bar, then the swatch. The event is raised before
    ' repainting, and handlers already see the new ColColore.
    If m_rruo.Contains(e.Location) Then
      ImpostaPuntoRuota(e.Location)
      SegnalaColoreCambiato()
      Me.Invalidate()
    ElseIf m_rbar.Contains(e.Location) Then
      ImpostaPuntoBarra(e.Location)
      SegnalaColoreCambiato()
      Me.Invalidate()
    ElseIf m_rcol.Contains(e.Location) Then
      SegnalaColoreClick()
    End If
  End Sub
#End Region

End Class
