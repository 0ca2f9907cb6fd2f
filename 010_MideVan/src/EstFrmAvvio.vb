' Shows a borderless startup splash, then runs a startup routine on the UI thread and closes. It
' draws the logo, a title/version box and a message box, and clips the window to a path of rounded
' shapes. A one-shot timer fires 500 ms after construction and marshals SplashScreenProc onto the
' form's thread. That method passes the form to the startup delegate as its message listener,
' stores the boolean result and closes the form. While the delegate runs, each call to Messaggio
' repaints at once and pauses so the text can be read.
Imports System
Imports System.Windows.Forms
Imports System.Security
Imports System.Security.Permissions
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Threading
Imports System.Runtime.InteropServices
Imports [IS]
Imports [IS].ISGeneratore
Imports System.Windows
Imports MideVan.Costanti
Imports MideVan.Msg
Public Class EstFrmAvvio
    Inherits System.Windows.Forms.Form
    Implements IMsgAscoltatore
    ''' <summary>
    ''' The startup routine receives three message listeners; SplashScreenProc passes this form for
    ''' all three, so every message lands in the same box.
    ''' </summary>
    Public Delegate Function FunzioneAvvio(ByVal msg_dir As MideVan.IMsgAscoltatore, ByVal msg_chiave As MideVan.IMsgAscoltatore, ByVal msg_altro As MideVan.IMsgAscoltatore) As Boolean
    Private m_del_fun As FunzioneAvvio
    Private m_del_rv As Boolean
    Private m_pg_tit As String
    Private m_pg_ver As String
    Private m_msg_testo As String
    Private m_msg_titolo As String
    Private m_msg_tipo As MideVan.Msg.TipoMessaggio
    Private m_sf_ilo As Image
    Private m_sf_zt As GraphicsPath
    Private m_th_tim As System.Threading.Timer
    Private m_sc_mar As New Deleg.SubVoid(AddressOf SplashScreenProc)
    ''' <summary>
    ''' Set while ImpostaRegioneTrasparente resizes the form, so OnSizeChanged, OnLoad and OnPaint
    ''' return early instead of re-entering.
    ''' </summary>
    Private m_eventoff As Boolean
    Public Sub New()

        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' Aggiungere il codice di inizializzazione dopo la chiamata a InitializeComponent
        m_del_fun = Nothing
        m_del_rv = False
        m_pg_tit = String.Empty
        m_pg_ver = String.Empty
        m_msg_testo = String.Empty
        m_msg_titolo = String.Empty
        m_msg_tipo = MideVan.Msg.TipoMessaggio.Nessuno
        m_sf_ilo = MideVan.App.LogoCdm()
        ' The shape comes from the ClientRectangle that exists right after InitializeComponent,
        ' not from the logo size applied later.
        m_sf_zt = CreaZona()
        m_eventoff = False

        ' The due time is 500 ms and the period is Infinite, so the callback fires once on a
        ' thread-pool thread; the window handle must exist by then for Invoke to work.
        m_th_tim = New System.Threading.Timer(AddressOf TimerProc, Nothing, 500, System.Threading.Timeout.Infinite)

    End Sub
    Public Property AvvioProgTitolo() As String
        Get
            Return m_pg_tit
        End Get
        Set(ByVal value As String)
            ' The form repaints only on a real change, and the repaint is deferred.
            If m_pg_tit <> value Then
                m_pg_tit = value
                Invalidate()
            End If
        End Set
    End Property
    Public Property AvvioProgVersione() As String
        Get
            Return m_pg_ver
        End Get
        Set(ByVal value As String)
            If m_pg_ver <> value Then
                m_pg_ver = value
                Invalidate()
            End If
        End Set
    End Property
    Public Property AvvioFunzione() As FunzioneAvvio
        Get
            Return m_del_fun
        End Get
        Set(ByVal value As FunzioneAvvio)
            m_del_fun = value
        End Set
    End Property
    ''' <summary>
    ''' Stays False until the startup delegate has run and returned True; it also stays False when
    ''' no delegate is set.
    ''' </summary>
    Public ReadOnly Property AvvioFunzioneRisultato() As Boolean
        Get
            Return m_del_rv
        End Get
    End Property
    Public Overloads Sub Messaggio(ByVal testo As String, ByVal tipo As MideVan.Msg.TipoMessaggio) Implements MideVan.IMsgAscoltatore.Messaggio
        Messaggio(testo, Msg.TitoloPredefinito(tipo), tipo)
    End Sub
    ''' <summary>
    ''' Repeating the same text, title and type does nothing, including the pause, so a routine that
    ''' reports repeatedly is not slowed down.
    ''' </summary>
    Public Overloads Sub Messaggio(ByVal testo As String, ByVal titolo As String, ByVal tipo As MideVan.Msg.TipoMessaggio) Implements MideVan.IMsgAscoltatore.Messaggio
        ' Se il messaggio da visualizzare è lo stesso di quello precedente
        ' allora esce senza strombazzare nulla
        If m_msg_testo = testo AndAlso m_msg_titolo = titolo AndAlso m_msg_tipo = tipo Then Exit Sub
        ' Memorizza il nuovo messaggio da visualizzare
        m_msg_testo = testo
        m_msg_titolo = titolo
        m_msg_tipo = tipo
        ' Invalida il reatico
        Refresh()
        ' Si mette in attesa di permettere di leggere il messaggio
        Select Case m_msg_tipo
            ' Refresh paints synchronously, and the sleep then blocks the calling thread: 2000 ms
            ' for errors, 750 ms for warnings, 500 ms for information and 250 ms for anything
            ' else.
            Case Msg.TipoMessaggio.Errore
                Threading.Thread.Sleep(2000)
            Case Msg.TipoMessaggio.Avviso
                Threading.Thread.Sleep(750)
            Case Msg.TipoMessaggio.Informazione
                Threading.Thread.Sleep(500)
            Case Msg.TipoMessaggio.Informazione
                Threading.Thread.Sleep(500)
            Case Else
                Threading.Thread.Sleep(250)
        End Select
    End Sub
    ''' <summary>
    ''' Builds two figures with 25x25 corner arcs. For a 400x400 client area, the first is a rounded
    ''' panel from y 0 to 319 with arcs at x 0 and 375, and the second is a band from y 346 to 400,
    ''' 54 pixels high.
    ''' </summary>
    Private Function CreaZona() As GraphicsPath
        Dim rcf As Rectangle = ClientRectangle
        Dim pat As New GraphicsPath()
        Dim rct As Rectangle
        rct = New Rectangle(rcf.Location, New Size(25, 25))
        rct.X = rct.X + 0
        pat.AddArc(rct, 180, 90)
        rct = New Rectangle(rcf.Location, New Size(25, 25))
        rct.X = rcf.Right - 25 + 0
        pat.AddArc(rct, 270, 90)
        rct = New Rectangle(rcf.Location, New Size(25, 25))
        rct.X = rcf.Right - 25
        rct.Y = rcf.Top + 319 - 25
        pat.AddArc(rct, 0, 90)
        rct = New Rectangle(rcf.Location, New Size(25, 25))
        rct.Y = rcf.Top + 319 - 25
        pat.AddArc(rct, 90, 90)
        pat.CloseFigure()
        ' The second figure reuses one rectangle and moves it corner by corner: top-left,
        ' top-right, bottom-right, then bottom-left.
        rct = New Rectangle(rcf.Location, New Size(25, 25))
        rct.Y = rcf.Bottom - 54
        pat.StartFigure()
        pat.AddArc(rct, 180, 90)
        rct.X = rcf.Right - 25
        pat.AddArc(rct, 270, 90)
        rct.Y = rcf.Bottom - 25
        pat.AddArc(rct, 0, 90)
        rct.X = rcf.Left
        pat.AddArc(rct, 90, 90)
        pat.CloseFigure()
        Return pat
    End Function
    Private Sub ImpostaRegioneTrasparente()
        ' Without the logo or the path the form keeps its rectangular shape.
        If m_sf_ilo Is Nothing Or m_sf_zt Is Nothing Then Exit Sub
        m_eventoff = True
        ' Setting Size raises OnSizeChanged, which would call this method again if m_eventoff were
        ' not set.
        Size = m_sf_ilo.Size
        ' Only pixels inside the path figures stay visible, so the space between the two figures
        ' is cut out of the window.
        Region = New Region(m_sf_zt)
        m_eventoff = False
    End Sub
    Private Sub DisegnaImgTrasp(ByVal g As Graphics, ByVal rc As Rectangle)
        g.DrawImage(m_sf_ilo, rc, 0, 0, m_sf_ilo.Width, m_sf_ilo.Height, GraphicsUnit.Pixel)
    End Sub
    Private Sub DisegnaTitolo(ByVal g As Graphics, ByVal rc As Rectangle)
        ' If only one of title or version is set, both lines are still drawn, so "Ver. " can
        ' appear with nothing after it.
        If (m_pg_tit.Length = 0 And m_pg_ver.Length = 0) Then Exit Sub
        Dim stg As String
        Dim rcf As RectangleF
        stg = m_pg_tit & Environment.NewLine & "Ver. " & m_pg_ver
        ' The box is a fifth of the client height and five sixths of its width, shifted by a
        ' twelfth of the width to centre it. For 600x400 it is 500x80 at (50, 40).
        rcf = New RectangleF(rc.X, rc.Y, rc.Width, rc.Height)
        rcf.Height = rcf.Height / 5
        rcf.Width = rcf.Width - rc.Width \ 6
        rcf.Offset(rc.Width \ 12, rc.Height \ 10)
        Dim spg As SolidBrush = New SolidBrush(Color.FromArgb(200, 255, 255, 255))
        g.FillRectangle(spg, rcf)
        spg.Dispose()
        g.DrawRectangle(Pens.Black, rcf.X, rcf.Y, rcf.Width, rcf.Height)
        Dim fnt As Font
        fnt = New Font("Arial", 24, FontStyle.Bold, GraphicsUnit.Pixel)
        Dim fst As StringFormat
        fst = New StringFormat(StringFormatFlags.NoWrap)
        fst.Alignment = StringAlignment.Center
        fst.LineAlignment = StringAlignment.Center
        g.DrawString(stg, fnt, SystemBrushes.WindowText, rcf, fst)
        fnt.Dispose()
        fst.Dispose()
    End Sub
    Private Sub DisegnaMessaggio(ByVal g As Graphics, ByVal rc As Rectangle)
        ' Title and text sit on separate lines; with both empty no box is drawn.
        If (m_msg_titolo.Length = 0 And m_msg_testo.Length = 0) Then Exit Sub
        Dim stg As String
        Dim rcf As RectangleF
        stg = m_msg_titolo & Environment.NewLine & m_msg_testo
        ' The box is a quarter of the height and starts halfway down. For 600x400 it is 500x100 at
        ' (50, 200).
        rcf = New RectangleF(rc.X, rc.Y, rc.Width, rc.Height)
        rcf.Height = rcf.Height / 4
        rcf.Width = rcf.Width - rc.Width \ 6
        rcf.Offset(rc.Width \ 12, rc.Height \ 2)
        Dim spg As SolidBrush = New SolidBrush(Color.FromArgb(150, 232, 255, 232))
        g.FillRectangle(spg, rcf)
        spg.Dispose()
        g.DrawRectangle(Pens.Black, rcf.X, rcf.Y, rcf.Width, rcf.Height)
        Dim fnt As Font
        fnt = New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
        Dim fst As StringFormat
        ' LineLimit shows only whole lines, so long text is cut at the last line that fits in the
        ' box instead of leaving a partial line.
        fst = New StringFormat(StringFormatFlags.LineLimit)
        fst.Alignment = StringAlignment.Near
        fst.LineAlignment = StringAlignment.Near
        Select Case m_msg_tipo
            Case Msg.TipoMessaggio.Avviso
                g.DrawString(stg, fnt, Brushes.Orange, rcf, fst)
            Case Msg.TipoMessaggio.Errore
                g.DrawString(stg, fnt, Brushes.Red, rcf, fst)
            Case Msg.TipoMessaggio.Informazione
                g.DrawString(stg, fnt, Brushes.Blue, rcf, fst)
            Case Else
                g.DrawString(stg, fnt, SystemBrushes.WindowText, rcf, fst)
        End Select
        fnt.Dispose()
        fst.Dispose()
    End Sub
    ''' <summary>
    ''' Disposing the timer first stops any further callback. Invoke then blocks this pool thread
    ''' until SplashScreenProc has finished on the UI thread.
    ''' </summary>
    Private Sub TimerProc(ByVal state As Object)
        m_th_tim.Dispose()
        Me.Invoke(m_sc_mar)
    End Sub
    Private Sub SplashScreenProc()
        ' The delegate runs on the UI thread, which is why Messaggio must use Refresh and not wait
        ' for a deferred paint.
        If Not m_del_fun Is Nothing Then
            m_del_rv = m_del_fun.Invoke(Me, Me, Me)
        End If
        ' The form closes even when no delegate is set, so the caller should read
        ' AvvioFunzioneRisultato after the form is gone.
        Me.Close()
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        If m_eventoff Then Exit Sub
        If m_sf_ilo Is Nothing Or m_sf_zt Is Nothing Then Exit Sub
        Dim pn1 As Pen
        Dim rcf As Rectangle = ClientRectangle
        ' Drawing order matters: the logo is stretched over the whole client area first, then the
        ' boxes and outlines are painted on top.
        DisegnaImgTrasp(e.Graphics, rcf)
        DisegnaTitolo(e.Graphics, rcf)
        DisegnaMessaggio(e.Graphics, rcf)
        pn1 = New Pen(Color.Black, 4)
        ' A 4-pixel pen is centred on the edge, so only its inner half shows inside the clipped
        ' region.
        e.Graphics.DrawRectangle(pn1, rcf)
        e.Graphics.DrawPath(pn1, m_sf_zt)
        pn1.Dispose()
    End Sub
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If m_eventoff Then Exit Sub
        ImpostaRegioneTrasparente()
    End Sub
    Protected Overrides Sub OnSizeChanged(ByVal e As System.EventArgs)
        MyBase.OnSizeChanged(e)
        If m_eventoff Then Exit Sub
        ImpostaRegioneTrasparente()
    End Sub
End Class
