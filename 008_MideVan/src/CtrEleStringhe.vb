''' <summary>
''' Draws a vertical list of strings on an inner panel, with the selected row highlighted in bold,
''' an optional hover highlight, and two arrow panels that scroll the list one row at a time. Each
''' row is one font height plus vertical padding above and below it, and its rectangle comes from
''' its index minus the first visible index, so drawing, hit-testing and scrolling all share
''' RettStringa and AltezzaStringa. Property setters store the new state and then call either
''' Reimposta, which shows or hides the arrow panels depending on whether all rows fit, or
''' Ridisegna, which invalidates the panel unless redrawing is suspended. A mouse press selects a
''' row, raises the selection event only when the index changes, and raises the click event every
''' time.
''' </summary>
<System.ComponentModel.DefaultEvent("ISStrSelectedIndexChanged")> _
Public Class CtrEleStringhe

#Region "Variabili private"
    ''' <summary>
    ''' Set to True while Reimposta resizes the arrow panels, so that OnSizeChanged and OnLoad do
    ''' not call Reimposta again during that change.
    ''' </summary>
    Private m_eventoff As Boolean   'Evita gli eventi del Resize
    ''' <summary>
    ''' Holds every string; the default property reads and writes it by index, and StrNumero sets
    ''' its size through Numero.
    ''' </summary>
    Private m_str As SDaVetStringhe
    ''' <summary>
    ''' A value of -1 means no row is selected; a click on empty space makes CercaStringa return -1,
    ''' which clears the selection.
    ''' </summary>
    Private m_ind As Integer        'Stringa selezionata
    Private m_sr As Boolean         'Sospendi ridisegno
    ''' <summary>
    ''' ImpostaPrimaStringa keeps this within the bounds from IndiciEstremiPrimaStringa; every row
    ''' rectangle is shifted up by this many row heights.
    ''' </summary>
    Private m_ips As Integer        'Indice della prima stringa visibile
    Private m_svp As Integer        'Spaziatura verticale (in pixel) prima e dopo il contenuto
    Private m_ts As Single          'Spaziatura tabulazione
    Private m_esm As Boolean        'Evidenzia l'elemento del mouse
    ''' <summary>
    ''' Stays at -1 when no row is under the mouse or when hover highlighting is off.
    ''' </summary>
    Private m_ism As Integer        'Indice dell'elemento sotto il mouse
#End Region

#Region "Eventi della classe"
    ''' <summary>
    ''' Both events are raised through SegnalaStrSelectedIndexChanged and SegnalaStrMouseClick,
    ''' which pass EventArgs.Empty to each handler.
    ''' </summary>
    Public Delegate Sub ISStrSelectedIndexChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ISStrSelectedIndexChanged As ISStrSelectedIndexChangedEventHandler

    Public Delegate Sub ISStrMouseClickEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event ISStrMouseClick As ISStrMouseClickEventHandler
#End Region

#Region "Costruttori e distruttori della classe"
    Sub New()
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then
            FlightControl.LaunchStatusCheck(Me.GetType, Me, True)
        End If
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere le eventuali istruzioni di inizializzazione dopo la chiamata a InitializeComponent()
        m_str = New SDaVetStringhe(2)
        ' Two sample strings so a new control has content to show; callers replace them through
        ' StrNumero and the indexer.
        m_str(0) = "MideVan"
        m_str(1) = "Stringhe"
        ' Nothing starts selected and the list starts at the top; the padding of 1 pixel matches
        ' the DefaultValue of StrBordoVert.
        m_ind = -1
        m_sr = False
        m_ips = 0
        m_svp = 1
        m_ts = 0
        m_esm = False
        m_ism = -1
        m_eventoff = False
    End Sub
#End Region

#Region "Proprietà della finestra gestibili da visual studio"
    <System.ComponentModel.DefaultValue(1), _
    System.ComponentModel.Category("MideVan"), _
    System.ComponentModel.Description("Bordo interno verticale fra le stringhe")> _
    Public Property StrBordoVert() As Integer
        Get
            Return m_svp
        End Get
        Set(ByVal Value As Integer)
            ' Negative padding is clamped to 0; padding changes the row height, so Reimposta
            ' checks again whether the arrow panels are needed.
            m_svp = Math.Max(Value, 0)
            Reimposta()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(0.0F), _
    System.ComponentModel.Category("MideVan"), _
    System.ComponentModel.Description("Spaziatura delle tabulazioni")> _
    Public Property StrTabStop() As Single
        Get
            Return m_ts
        End Get
        Set(ByVal Value As Single)
            ' CreaFormato passes this to SetTabStops as the first tab offset whenever it is not
            ' negative.
            m_ts = Value
            Reimposta()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False), _
    System.ComponentModel.Category("MideVan"), _
    System.ComponentModel.Description("Stabilisce se evidenziare il passaggio del mouse sugli elementi")> _
    Public Property StrEvidenziaElementoMouse() As Boolean
        Get
            Return m_esm
        End Get
        Set(ByVal value As Boolean)
            m_esm = value
            ' Turning hover off clears the tracked row, so an old highlight is not drawn if hover
            ' is turned back on before the mouse moves.
            If Not m_esm Then
                m_ism = -1
            End If
            Ridisegna()
        End Set
    End Property
#End Region

#Region "Proprietà della finestra gestibili solo da programmazione"

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    System.ComponentModel.Browsable(False)> _
    Default Public Property StrStringa(ByVal i As Integer) As String
        Get
            Return m_str(i)
        End Get
        Set(ByVal Value As String)
            ' The panel is redrawn only when the text actually changes; the index goes straight to
            ' the collection.
            If m_str(i) <> Value Then
                m_str(i) = Value
                Ridisegna()
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property StrNumero() As Integer
        Get
            Return m_str.Numero
        End Get
        Set(ByVal Value As Integer)
            ' A negative count becomes 0. A real change selects row 0 and scrolls back to the top,
            ' then calls Reimposta, because the number of rows decides whether the arrow panels
            ' show.
            If Value < 0 Then Value = 0
            If m_str.Numero <> Value Then
                m_str.Numero = Value
                m_ind = 0
                m_ips = 0
                Reimposta()
            End If
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    System.ComponentModel.Browsable(False)> _
    Public Property StrSelezionata() As Integer
        Get
            Return m_ind
        End Get
        Set(ByVal Value As Integer)
            ' No event is raised here; only a mouse press raises ISStrSelectedIndexChanged.
            ' Assigning the current value does nothing.
            If Value <> m_ind Then
                m_ind = Value
                Ridisegna()
            End If
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    System.ComponentModel.Browsable(False)> _
    Public Property StrSospendiDisegno() As Boolean
        Get
            Return m_sr
        End Get
        Set(ByVal value As Boolean)
            ' While this is True, Ridisegna does nothing, so many updates cause no repaints;
            ' setting it back to False calls Ridisegna, which invalidates the panel once.
            m_sr = value
            Ridisegna()
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden), _
    System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property StrDimensioniIdeali() As SizeF
        Get
            ' Returns the size that fits all rows, measured with the selected row in bold, plus 2
            ' pixels of height, with each side capped at a quarter of the primary screen. For
            ' example, a 1920x1080 screen caps the width at 480 and the height at 270. With no
            ' strings, the current bounds are returned.
            If m_str.Numero > 0 Then
                Dim dimensioni As SizeF = CalcolaDimTot()
                dimensioni.Height += 2
                Dim schermo As Rectangle = Screen.PrimaryScreen.Bounds
                If dimensioni.Width > (schermo.Width / 4.0F) Then dimensioni.Width = schermo.Width / 4.0F
                If dimensioni.Height > (schermo.Height / 4.0F) Then dimensioni.Height = schermo.Height / 4.0F
                Return dimensioni
            Else
                Return New SizeF(Me.Bounds.Width, Me.Bounds.Height)
            End If
        End Get
    End Property

#End Region

#Region "procedure e funzioni private di appoggio"
    Private Sub Ridisegna()
        If Not m_sr Then
            ' Only the string panel is invalidated; the arrow panels repaint through their own
            ' Resize handlers.
            Me.c_pan_str.Invalidate()
        End If
    End Sub

    Private Function CreaFormato() As StringFormat
        'Crea e imposta un oggetto StringFormat in base alle variabili membro:
        '   m_ts
        Dim m_formato As New StringFormat(StringFormat.GenericDefault)
        ' NoWrap and NoClip keep each string on one line, and LineAlignment.Center places the text
        ' in the middle of its padded row.
        m_formato.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.NoClip
        m_formato.Alignment = StringAlignment.Near
        m_formato.LineAlignment = StringAlignment.Center
        If m_ts >= 0 Then
            m_formato.SetTabStops(0, New Single() {m_ts})
        End If
        Return m_formato
    End Function

    Private Sub DisegnaStringhe(ByVal g As Graphics)
        '
        'Disegna le stringhe nel rettangolo corrente (coordinate del ClientRectangle) usando il Graphics g fornito.
        '
        Dim m_formato As System.Drawing.StringFormat = CreaFormato()
        ' Every row is drawn, including rows scrolled out of view, whose rectangles simply fall
        ' above or below the panel.
        g.Clear(Me.c_pan_str.BackColor)
        Dim m_pen As Brush = New SolidBrush(Me.c_pan_str.ForeColor)
        For i As Integer = 0 To m_str.Numero - 1
            Dim r As RectangleF = RettStringa(i, g)
            ' The selected row takes priority, so a row that is both selected and hovered is
            ' filled with Highlight, not HotTrack. The bold font is created for that row and
            ' disposed right after drawing it.
            If i = m_ind Then
                g.FillRectangle(SystemBrushes.Highlight, r.Left, r.Top, r.Width, r.Height)
                Dim f As New Font(Me.c_pan_str.Font, FontStyle.Bold)
                g.DrawString(m_str(i), f, SystemBrushes.HighlightText, r, m_formato)
                f.Dispose()
            ElseIf m_esm AndAlso i = m_ism Then
                g.FillRectangle(SystemBrushes.HotTrack, r.Left, r.Top, r.Width, r.Height)
                Dim f As New Font(Me.c_pan_str.Font, FontStyle.Bold)
                g.DrawString(m_str(i), f, SystemBrushes.HighlightText, r, m_formato)
                f.Dispose()
            Else
                g.DrawString(m_str(i), Me.c_pan_str.Font, m_pen, r, m_formato)
            End If
        Next
        m_pen.Dispose()
        m_formato.Dispose()
    End Sub

    Private Function CalcolaDimTot(ByVal g As Graphics) As SizeF
        'Calcola la dimensione necessaria ad ospitare tutte le stringhe gestite.
        Dim m_formato As System.Drawing.StringFormat = CreaFormato()
        ' The height is the row height times the count. The width is the widest string plus 1
        ' pixel, measured against a 20000-pixel layout width, and the selected row is measured in
        ' bold because it is drawn in bold.
        Dim h As Single = AltezzaStringa(g)
        h *= m_str.Numero
        Dim risp As SizeF = New SizeF(0, h)
        For i As Integer = 0 To m_str.Numero - 1
            Dim s As SizeF
            If i <> m_ind Then
                s = g.MeasureString(CType(m_str(i), String), Me.c_pan_str.Font, 20000, m_formato)
            Else
                Dim f As New Font(Me.c_pan_str.Font, FontStyle.Bold)
                s = g.MeasureString(CType(m_str(i), String), f, 20000, m_formato)
                f.Dispose()
            End If
            If (s.Width + 1) > risp.Width Then risp.Width = (s.Width + 1)
        Next
        m_formato.Dispose()
        Return risp
    End Function

    Private Function CalcolaDimTot() As SizeF
        'Da usare se non si ha già a disposizione un Graphics.
        Dim g As Graphics = Me.c_pan_str.CreateGraphics
        CalcolaDimTot = CalcolaDimTot(g)
        g.Dispose()
    End Function

    Private Function RettStringa(ByVal i As Integer) As RectangleF
        'Da usare se non si ha già a disposizione un Graphics.
        Dim g As Graphics = Me.c_pan_str.CreateGraphics
        RettStringa = RettStringa(i, g)
        g.Dispose()
    End Function

    Private Function RettStringa(ByVal i As Integer, _
                                 ByVal g As Graphics) As RectangleF
        Dim h As Single = AltezzaStringa(g)
        ' For example, with a row height of 15, m_ips at 2 and i at 5, the top is (5 - 2) * 15 =
        ' 45; rows before m_ips get negative tops. Every row spans the full width of the control.
        Return New RectangleF(0.0F, (i - m_ips) * h, Me.Width, h)
    End Function

    Private Function AltezzaStringa(ByVal g As Graphics) As Single
        ' Font.GetHeight(g) gives the line spacing at the resolution of g, and the padding is
        ' added above and below it; for example, a 13-pixel line with padding 1 gives 15.
        Return Me.c_pan_str.Font.GetHeight(g) + (2 * m_svp)
    End Function

    Private Function CercaStringa(ByVal x As Integer, _
                                  ByVal y As Integer) As Integer
        'Trova l'indice della stringa nel punto (x, y), dove potrebbe trovarsi il mouse.
        'Restuisce -1 se non c'è nessuna stringa
        Dim g As Graphics = Me.c_pan_str.CreateGraphics
        CercaStringa = CercaStringa(x, y, g)
        g.Dispose()
    End Function

    Private Function CercaStringa(ByVal x As Integer, _
                                  ByVal y As Integer, _
                                  ByVal g As Graphics) As Integer
        'Trova l'indice della stringa nel punto (x, y), dove potrebbe trovarsi il mouse.
        'Restuisce -1 se non c'è nessuna stringa
        For i As Integer = 0 To m_str.Numero - 1
            ' Scans all rows in order and returns the first rectangle that contains the point;
            ' points below the last row return -1.
            Dim r As RectangleF = RettStringa(i, g)
            If r.Contains(x, y) Then
                Return i
            End If
        Next
        Return -1
    End Function

    Private Sub Reimposta()
        ' InitializeComponent runs before m_str is assigned, so size changes it raises can reach
        ' this point while m_str is still Nothing.
        If m_str Is Nothing Then Exit Sub
        Dim g As Graphics = Me.c_pan_str.CreateGraphics
        Dim altezzatot As Single = (AltezzaStringa(g) * m_str.Numero)
        g.Dispose()
        m_eventoff = True
        ' Compares the height of the whole control with the height of all rows. When everything
        ' fits, the arrow panels shrink to 1 pixel and are disabled; otherwise they are 16 pixels
        ' tall. m_eventoff surrounds these changes so size notifications raised meanwhile do not
        ' call Reimposta again.
        If Me.Height > altezzatot Then
            Me.c_pan_su.Height = 1
            Me.c_pan_giu.Height = 1
            Me.c_pan_su.Enabled = False
            Me.c_pan_giu.Enabled = False
        Else
            Me.c_pan_su.Enabled = True
            Me.c_pan_giu.Enabled = True
            Me.c_pan_su.Height = 16
            Me.c_pan_giu.Height = 16
        End If
        m_eventoff = False
        Ridisegna()
    End Sub

    Private Sub ImpostaPrimaStringa(ByVal ips As Integer)
        'Imposta la prima stringa visibile
        Dim g As Graphics = Me.c_pan_str.CreateGraphics
        Dim imin As Integer, imax As Integer
        IndiciEstremiPrimaStringa(g, imin, imax)
        g.Dispose()
        ' The upper bound is applied first and the lower bound last, so a negative imax still ends
        ' at 0. For example, 3 rows of 15 in a 100-pixel panel give a ceiling of (45 - 100) / 15,
        ' which is -3, and ips becomes -3 and then 0.
        If ips > imax Then ips = imax
        If ips < imin Then ips = imin
        If m_ips <> ips Then
            m_ips = ips
            Ridisegna()
        End If
    End Sub

    Private Sub IndiciEstremiPrimaStringa(ByVal g As Graphics, _
                                          ByRef imin As Integer, _
                                          ByRef imax As Integer)
        'Restituisce l'indice minimo e massimo che può assumere m_ips, in funzione
        'del numero totale di stringhe e delle dimensioni del controllo:
        'imax = indice della prima stringa quando l'ultima è visibile.
        Dim h As Single = AltezzaStringa(g)
        Dim hc As Single = Me.c_pan_str.Height
        If m_str Is Nothing Then
            imin = 0
            imax = 0
        ElseIf m_str.Numero < 2 Then
            imin = 0
            imax = 0
        Else
            ' When the panel is no taller than one row, any row may come first, so each row can be
            ' scrolled into the single visible slot.
            If hc <= h Then
                imin = 0
                imax = m_str.Numero - 1
            Else
                imin = 0
                hc = (h * m_str.Numero) - Me.c_pan_str.Height
                ' Example: row 15, 10 rows, panel 100 gives (150 - 100) / 15 = 3.33, rounded up to 4.
                imax = Convert.ToInt32(Math.Ceiling(hc / h))
            End If
        End If
    End Sub

    Private Sub SegnalaStrSelectedIndexChanged()
        ' The event's backing field is Nothing when no handler is attached; otherwise each handler
        ' in the invocation list is called in turn.
        If Not (ISStrSelectedIndexChangedEvent Is Nothing) Then
            For Each d As ISStrSelectedIndexChangedEventHandler In ISStrSelectedIndexChangedEvent.GetInvocationList
                d.Invoke(Me, EventArgs.Empty)
            Next
        End If
    End Sub

    Private Sub SegnalaStrMouseClick()
        ' Raised after the selection event on every mouse press, even one that leaves the
        ' selection unchanged.
        If Not (ISStrMouseClickEvent Is Nothing) Then
            For Each d As ISStrMouseClickEventHandler In ISStrMouseClickEvent.GetInvocationList
                d.Invoke(Me, EventArgs.Empty)
            Next
        End If
    End Sub
#End Region

#Region "eventi che gestisco"
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        ' Skipped while Reimposta is adjusting the arrow panels.
        If m_eventoff Then Exit Sub
        Reimposta()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If m_eventoff Then Exit Sub
        Reimposta()
    End Sub

    Private Sub c_pan_str_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_pan_str.Resize
        ' Clamps the current first index again after a panel resize, because a taller panel lowers
        ' imax.
        ImpostaPrimaStringa(m_ips)
    End Sub

    Private Sub c_pan_str_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles c_pan_str.Paint
        DisegnaStringhe(e.Graphics)
    End Sub

    Private Sub c_pan_str_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles c_pan_str.MouseDown
        ' The old selection is saved so that ISStrSelectedIndexChanged fires only on a real
        ' change; a press on empty space selects -1.
        Dim i As Integer = CercaStringa(e.X, e.Y)
        Dim indold As Integer = Me.StrSelezionata
        Me.StrSelezionata = i
        If i <> indold Then SegnalaStrSelectedIndexChanged()
        SegnalaStrMouseClick()
    End Sub

    Private Sub c_pan_str_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles c_pan_str.MouseMove
        ' The panel is redrawn only when the hovered row changes, not on every mouse movement.
        If m_esm Then
            Dim i As Integer = CercaStringa(e.X, e.Y)
            If i <> m_ism Then
                m_ism = i
                Ridisegna()
            End If
        End If
    End Sub

    Private Sub c_pan_str_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_pan_str.MouseLeave
        If m_esm Then
            m_ism = -1
            Ridisegna()
        End If
    End Sub

    Private Sub c_pan_su_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles c_pan_su.Paint
        ' When Reimposta has shrunk the panel to 1 pixel, it is cleared instead of drawing an
        ' arrow.
        If c_pan_su.Width > 1 And c_pan_su.Height > 1 Then
            ControlPaint.DrawScrollButton(e.Graphics, 0, 0, c_pan_su.Width, c_pan_su.Height, ScrollButton.Up, ButtonState.Flat)
        Else
            e.Graphics.Clear(SystemColors.Control)
        End If
    End Sub

    Private Sub c_pan_su_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_pan_su.Resize
        c_pan_su.Invalidate()
    End Sub

    Private Sub c_pan_su_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_pan_su.Click
        ' Scrolls up one row; ImpostaPrimaStringa stops the index at the top bound.
        ImpostaPrimaStringa(m_ips - 1)
    End Sub

    Private Sub c_pan_giu_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles c_pan_giu.Paint
        ' Same logic as the up-arrow panel, drawn with the down arrow.
        If c_pan_giu.Width > 1 And c_pan_giu.Height > 1 Then
            ControlPaint.DrawScrollButton(e.Graphics, 0, 0, c_pan_su.Width, c_pan_su.Height, ScrollButton.Down, ButtonState.Flat)
        Else
            e.Graphics.Clear(SystemColors.Control)
        End If
    End Sub

    Private Sub c_pan_giu_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_pan_giu.Resize
        c_pan_giu.Invalidate()
    End Sub

    Private Sub c_pan_giu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_pan_giu.Click
        ' Scrolls down one row; ImpostaPrimaStringa stops the index at imax.
        ImpostaPrimaStringa(m_ips + 1)
    End Sub
#End Region

End Class
