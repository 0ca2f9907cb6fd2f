' Draws a round progress indicator: a ring, or almost a disc, cut into one wedge per step. Wedges
' for the current step are painted with the active colours and the rest with the inactive ones.
' The geometry is computed ahead of time into two GraphicsPath fields, one for inactive and one
' for active wedges. CalcolaDisegno rebuilds them whenever the step count, current step, ring
' size, style or control size changes, while colour changes only repaint. At paint time Disegna
' fills the background ellipse, builds short-lived gradient brushes and fills the inactive path
' before the active one. All positions are fractions of the client rectangle, so a non-square
' control yields an ellipse.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D

Partial Public Class CtrProgressoTondo

#Region "[Dichiarazioni]"

    ' Enumerazione per la gestione della dimensione della corona.
    <Serializable()> _
    Public Enum DimCorona

        ''' <summary>
        ''' CalcolaRapporto maps each size to the inner radius as a fraction of the control size,
        ''' while the outer radius stays at half. Piccolissima therefore gives the thinnest ring and
        ''' Enorme an almost full disc.
        ''' </summary>
        [Media]
        [Piccolissima]
        [Piccola]
        [Grande]
        [Grandissima]
        [Enorme]

    End Enum

    ' Enumerazione per la gestione dello stile dell'indicatore.
    <Serializable()> _
    Public Enum DisStile

        ''' <summary>
        ''' Singolo lights only the current wedge. Progressivo lights every wedge before the current
        ''' index, so it has one more position, from none lit to all lit.
        ''' </summary>
        [Singolo]
        [Progressivo]

    End Enum

    ''' <summary>
    ''' Sets the point budget for curves. CalcolaSpicchio divides it among the steps for each wedge
    ''' arc, and CalcolaEllisse uses all of it as the sample count of the outer ellipse.
    ''' </summary>
    Private Const m_npae As Integer = 60

    ''' <summary>
    ''' Hold the inactive and active wedges, each wedge as its own closed figure. CalcolaDisegno
    ''' rebuilds both together and Disegna only reads them.
    ''' </summary>
    Private m_gpi As New GraphicsPath()
    Private m_gpa As New GraphicsPath()

#End Region

    Public Sub New()
        InitializeComponent()
        ' Builds the paths once so the first paint already has wedges to fill.
        CalcolaDisegno()
    End Sub

#Region "[Proprietà]"

    ''' <summary>
    ''' When drawing, CalcolaPasso raises values below 2 to 2, but the stored value is kept as
    ''' given.
    ''' </summary>
    Private m_np As Integer = 6
    <Category("MideVan")> _
    <DefaultValue(6)> _
    <Description("Numero totale di passi.")> _
    Public Property ProNumeroPassi As Integer
        Get
            Return m_np
        End Get
        Set (value As Integer)
            m_np = value
            ' The wedge count changes every angle, so both paths are rebuilt before repainting.
            CalcolaDisegno()
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Any integer is accepted because CalcolaPasso wraps it into the valid range, so callers may
    ''' keep incrementing without resetting.
    ''' </summary>
    Private m_ip As Integer = 0
    <Category("MideVan")> _
    <DefaultValue(0)> _
    <Description("Indice del passo attuale.")> _
    Public Property ProPasso As Integer
        Get
            Return m_ip
        End Get
        Set (value As Integer)
            m_ip = value
            CalcolaDisegno()
            Invalidate()
        End Set
    End Property

    Private m_csc As Color = Color.White
    <Category("MideVan")> _
    <Description("Colore sfondo centrale")> _
    Public Property ProColoreSfondoCentrale As Color
        Get
            Return m_csc
        End Get
        Set (value As Color)
            m_csc = value
            ' Colours are read only when brushes are built at paint time, so a repaint is enough
            ' and the paths stay as they are.
            Invalidate()
        End Set
    End Property
    Friend Sub ResetProColoreSfondoCentrale()
        m_csc = Color.White
        Invalidate()
    End Sub
    ''' <summary>
    ''' Compares ARGB values, so any colour with white's components counts as the default and the
    ''' designer does not write it. Together with the Reset method, this follows the
    ''' ShouldSerialize/Reset naming pattern of the Windows Forms designer.
    ''' </summary>
    Friend Function ShouldSerializeProColoreSfondoCentrale() As Boolean
        Return Not (m_csc.ToArgb = Color.White.ToArgb)
    End Function

    Private m_ca0 As Color = Color.Blue
    <Category("MideVan")> _
    <Description("Primo colore attivo.")> _
    Public Property ProColoreAttivo0 As Color
        Get
            Return m_ca0
        End Get
        Set (value As Color)
            m_ca0 = value
            Invalidate()
        End Set
    End Property
    Friend Sub ResetProColoreAttivo0()
        m_ca0 = Color.Blue
        Invalidate()
    End Sub
    Friend Function ShouldSerializeProColoreAttivo0() As Boolean
        Return Not (m_ca0.ToArgb = Color.Blue.ToArgb)
    End Function

    Private m_ca1 As Color = Color.LightBlue
    <Category("MideVan")> _
    <Description("Secondo colore attivo.")> _
    Public Property ProColoreAttivo1 As Color
        Get
            Return m_ca1
        End Get
        Set (value As Color)
            m_ca1 = value
            Invalidate()
        End Set
    End Property
    Friend Sub ResetProColoreAttivo1()
        m_ca1 = Color.LightBlue
        Invalidate()
    End Sub
    Friend Function ShouldSerializeProColoreAttivo1() As Boolean
        Return Not (m_ca1.ToArgb = Color.LightBlue.ToArgb)
    End Function

    Private m_ci0 As Color = Color.Green
    <Category("MideVan")> _
    <Description("Primo colore inattivo.")> _
    Public Property ProColoreInattivo0 As Color
        Get
            Return m_ci0
        End Get
        Set (value As Color)
            m_ci0 = value
            Invalidate()
        End Set
    End Property
    Friend Sub ResetProColoreInattivo0()
        m_ci0 = Color.Green
        Invalidate()
    End Sub
    Friend Function ShouldSerializeProColoreInattivo0() As Boolean
        Return Not (m_ci0.ToArgb = Color.Green.ToArgb)
    End Function

    Private m_ci1 As Color = Color.LightGreen
    <Category("MideVan")> _
    <Description("Secondo colore inattivo.")> _
    Public Property ProColoreInattivo1 As Color
        Get
            Return m_ci1
        End Get
        Set (value As Color)
            m_ci1 = value
            Invalidate()
        End Set
    End Property
    Friend Sub ResetProColoreInattivo1()
        m_ci1 = Color.LightGreen
        Invalidate()
    End Sub
    Friend Function ShouldSerializeProColoreInattivo1() As Boolean
        Return Not (m_ci1.ToArgb = Color.LightGreen.ToArgb)
    End Function

    Private m_dc As DimCorona = DimCorona.Media
    <Category("MideVan")> _
    <Description("Dimensione della corona disegnata.")> _
    Public Property ProDimensioneCorona As DimCorona
        Get
            Return m_dc
        End Get
        Set (value As DimCorona)
            m_dc = value
            CalcolaDisegno()
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Ring size sets the inner radius of every wedge, so unlike the colour resets, this reset must
    ''' also rebuild the paths.
    ''' </summary>
    Friend Sub ResetProDimensioneCorona()
        m_dc = DimCorona.Media
        CalcolaDisegno()
        Invalidate()
    End Sub
    Friend Function ShouldSerializeProDimensioneCorona() As Boolean
        Return Not (m_dc = DimCorona.Media)
    End Function

    Private m_ps As DisStile = DisStile.Singolo
    <Category("MideVan")> _
    <Description("Stile del disegno.")> _
    Public Property ProStile As DisStile
        Get
            Return m_ps
        End Get
        Set (value As DisStile)
            m_ps = value
            CalcolaDisegno()
            Invalidate()
        End Set
    End Property
    Friend Sub ResetProStile()
        m_ps = DisStile.Singolo
        CalcolaDisegno()
        Invalidate()
    End Sub
    Friend Function ShouldSerializeProStile() As Boolean
        Return Not (m_ps = DisStile.Singolo)
    End Function

#End Region

#Region "[Gestione disegno]"

    ''' <summary>
    ''' Returns the inner radius as a fraction of width and height. The outer edge is at 0.5, so the
    ''' ring thickness is 0.5 minus this value; Media, for example, gives 0.2 of the control width.
    ''' Unlisted values fall back to the Piccola ratio.
    ''' </summary>
    Private Function CalcolaRapporto(ByVal dc As DimCorona) As Single
        Select Case dc
            Case DimCorona.Piccolissima
                Return 0.49F
            Case DimCorona.Piccola
                Return 0.4F
            Case DimCorona.Media
                Return 0.3F
            Case DimCorona.Grande
                Return 0.2F
            Case DimCorona.Grandissima
                Return 0.1F
            Case DimCorona.Enorme
                Return 0.01F
            Case Else
                Return 0.4F
        End Select
    End Function

    ''' <summary>
    ''' Normalises the stored step into ip and returns the effective count, at least 2, in np. VB
    ''' Mod keeps the sign of the dividend, hence the separate negative branch: in Singolo with np =
    ''' 6, m_ip = -1 gives 6 + (-1) = 5 and m_ip = 8 gives 2. Progressivo works modulo np + 1 so
    ''' that ip can equal np (all lit): with np = 6, m_ip = -1 gives (7 - 1) Mod 7 = 6.
    ''' </summary>
    Private Sub CalcolaPasso(ByRef ip As Integer, ByRef np As Integer)
        ip = 0
        np = Math.Max(m_np, 2)
        Select Case m_ps
            Case DisStile.Singolo
                If m_ip < 0 Then
                    ip = np + (m_ip Mod np)
                Else
                    ip = (m_ip Mod np)
                End If
            Case DisStile.Progressivo
                If m_ip < 0 Then
                    ip = (np + 1 + (m_ip Mod (np + 1))) Mod (np + 1)
                Else
                    ip = (m_ip Mod (np + 1))
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Each step owns 360/np degrees and its wedge fills 90% of that slot, leaving a gap between
    ''' neighbours; ai ends up as the start angle of step ip. With np = 6 and ip = 2 the slot is 60,
    ''' the wedge 54 and the start 120 degrees.
    ''' </summary>
    Private Sub CalcolaAngoli(ByVal ip As Integer, ByVal np As Integer, ByRef ai As Single, ByRef ea As Single)
        ai = 360.0F / np
        ea = ai * 0.9F
        ai = ai * ip
    End Sub

    Private Function CalcolaPuntoCentrale() As PointF
        Dim cr As Rectangle = ClientRectangle
        Dim pc As New PointF(cr.X + 0.5F * cr.Width, cr.Y + 0.5F * cr.Height)
        Return pc
    End Function

    ''' <summary>
    ''' Maps an angle in degrees and a radial fraction cie to a point, where cie = 0 lies on the
    ''' inner edge and cie = 1 on the outer edge at half the client size. X and Y are scaled
    ''' separately by width and height, so the ring follows the control's shape. Screen Y grows
    ''' downward, so angles increase clockwise from the right.
    ''' </summary>
    Private Function CalcolaPuntoEllisse(ByVal a As Single, ByVal cie As Single) As PointF
        Dim cr As Rectangle = ClientRectangle
        Dim x As Single
        Dim y As Single
        Dim r As Single
        r = CalcolaRapporto(m_dc)
        r = r + (cie * (0.5F - r))
        x = Convert.ToSingle(Math.Cos(a * Math.PI / 180))
        y = Convert.ToSingle(Math.Sin(a * Math.PI / 180))
        x = cr.X + 0.5F * cr.Width + r * cr.Width * x
        y = cr.Y + 0.5F * cr.Height + r * cr.Height * y
        Dim pe As New PointF(x, y)
        Return pe
    End Function

    ''' <summary>
    ''' coef runs from 0 at the wedge's starting edge to 1 at its ending edge, and the default 0.5
    ''' is the middle of the wedge.
    ''' </summary>
    Private Function CalcolaPuntoValore(ByVal ip As Integer, ByVal np As Integer, ByVal cie As Single, Optional ByVal coef As Single = 0.5F) As PointF
        Dim a As Single
        Dim ai As Single
        Dim ea As Single
        Call CalcolaAngoli(ip, np, ai, ea)
        a = ai + (coef * ea)
        Return CalcolaPuntoEllisse(a, cie)
    End Function

    ''' <summary>
    ''' Resets both paths and refills them from the current style and normalised step. In
    ''' Progressivo the active path is empty when ip = 0, and the inactive path is empty when ip =
    ''' np.
    ''' </summary>
    Private Sub CalcolaDisegno()
        Dim ip As Integer
        Dim np As Integer
        Call CalcolaPasso(ip, np)
        m_gpi.Reset()
        m_gpa.Reset()
        Select Case m_ps
            Case DisStile.Singolo
                m_gpa.StartFigure()
                m_gpa.AddLines(CalcolaSpicchio(ip, np))
                m_gpa.CloseFigure()
                ' Every step except the current one goes to the inactive path.
                For pp As Integer = 0 To np - 1
                    If ip <> pp Then
                        m_gpi.StartFigure()
                        m_gpi.AddLines(CalcolaSpicchio(pp, np))
                        m_gpi.CloseFigure()
                    End If
                Next pp
            Case DisStile.Progressivo
                For pp As Integer = 0 To ip - 1
                    m_gpa.StartFigure()
                    m_gpa.AddLines(CalcolaSpicchio(pp, np))
                    m_gpa.CloseFigure()
                Next pp
                For pp As Integer = ip To np - 1
                    m_gpi.StartFigure()
                    m_gpi.AddLines(CalcolaSpicchio(pp, np))
                    m_gpi.CloseFigure()
                Next pp
        End Select
    End Sub

    ''' <summary>
    ''' Builds one wedge outline as an annular sector: npae points along the outer arc from start to
    ''' end angle, then npae points back along the inner arc. npae is 60 \ np, at least 2. With np =
    ''' 6 each arc has 10 points spaced 1/9 of the wedge apart, and with np above 30 each arc is
    ''' just its two endpoints joined by a straight chord.
    ''' </summary>
    Private Function CalcolaSpicchio(ByVal ip As Integer, ByVal np As Integer) As PointF()
        Dim npae As Integer = Math.Max(m_npae \ np, 2)
        Dim sp(0 To (2 * npae) - 1) As PointF
        sp(0) = CalcolaPuntoValore(ip, np, 1.0F, 0.0F)
        For pp As Integer = 1 To npae - 2
            sp(pp) = CalcolaPuntoValore(ip, np, 1.0F, pp * (1.0F / (npae - 1)))
        Next pp
        sp(npae - 1) = CalcolaPuntoValore(ip, np, 1.0F, 1.0F)
        sp(npae) = CalcolaPuntoValore(ip, np, 0.0F, 1.0F)
        ' Runs the inner arc in reverse so the outline does not cross itself.
        For pp As Integer = (npae + 1) To (2 * npae) - 2
            sp(pp) = CalcolaPuntoValore(ip, np, 0.0F, 1.0F - ((pp - npae) * (1.0F / (npae - 1))))
        Next pp
        sp((2 * npae) - 1) = CalcolaPuntoValore(ip, np, 0.0F, 0.0F)
        Return sp
    End Function

    ''' <summary>
    ''' Samples 60 points around the ellipse at radial fraction cie. Dividing by m_npae - 1 puts the
    ''' last point at 360 degrees, on top of the first, which closes the outline.
    ''' </summary>
    Private Function CalcolaEllisse(ByVal cie As Single) As PointF()
        Dim ep As PointF()
        Dim av As Single
        ReDim ep(0 To m_npae - 1)
        For pp As Integer = 0 To m_npae - 1
            av = pp * 360.0F / (m_npae - 1)
            ep(pp) = CalcolaPuntoEllisse(av, cie)
        Next pp
        Return ep
    End Function

    ''' <summary>
    ''' Returns the brush for the inactive path; the caller disposes it. In Singolo it is a linear
    ''' gradient across the whole control from the first to the second inactive colour, angled
    ''' toward the middle of the active wedge. In Progressivo it is radial, with the first colour at
    ''' the centre fading to the second at the outer ellipse.
    ''' </summary>
    Private Function CreaGradienteInattivo(ByVal ip As Integer, ByVal np As Integer) As Brush
        Dim a As Single
        Dim ea As Single
        Select Case m_ps
            Case DisStile.Singolo
                Call CalcolaAngoli(ip, np, a, ea)
                Return New LinearGradientBrush(ClientRectangle, m_ci0, m_ci1, a + (0.5F * ea), True)
            Case DisStile.Progressivo
                Dim pc As PointF = CalcolaPuntoCentrale()
                Dim ep As PointF() = CalcolaEllisse(1.0F)
                Dim pa(0 To ep.Length - 1) As Color
                For pp As Integer = 0 To pa.Length - 1
                    pa(pp) = m_ci1
                Next pp
                Dim pt As New PathGradientBrush(ep)
                pt.SurroundColors = pa
                pt.CenterPoint = pc
                pt.CenterColor = m_ci0
                Return pt
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' In Singolo the gradient shape is the active wedge itself, with its centre point moved to the
    ''' control centre. Colour therefore runs from the first active colour toward the centre to the
    ''' second at the wedge outline. In Progressivo it is the same radial fill as the inactive
    ''' brush, using the active colours.
    ''' </summary>
    Private Function CreaGradienteAttivo(ByVal ip As Integer, ByVal np As Integer) As Brush
        Select Case m_ps
            Case DisStile.Singolo
                Dim pc As PointF = CalcolaPuntoCentrale()
                Dim ep As PointF() = CalcolaSpicchio(ip, np)
                Dim pa(0 To ep.Length - 1) As Color
                For pp As Integer = 0 To pa.Length - 1
                    pa(pp) = m_ca1
                Next pp
                Dim pt As New PathGradientBrush(ep)
                pt.SurroundColors = pa
                pt.CenterPoint = pc
                pt.CenterColor = m_ca0
                Return pt
            Case DisStile.Progressivo
                Dim pc As PointF = CalcolaPuntoCentrale()
                Dim ep As PointF() = CalcolaEllisse(1.0F)
                Dim pa(0 To ep.Length - 1) As Color
                For pp As Integer = 0 To pa.Length - 1
                    pa(pp) = m_ca1
                Next pp
                Dim pt As New PathGradientBrush(ep)
                pt.SurroundColors = pa
                pt.CenterPoint = pc
                pt.CenterColor = m_ca0
                Return pt
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Without a background image, first fills the whole client ellipse with the central colour,
    ''' which shows through the inner hole and the gaps between wedges. Brushes are rebuilt on every
    ''' paint because they depend on the colours and the active wedge, and they are disposed
    ''' afterwards.
    ''' </summary>
    Private Sub Disegna(ByVal g As Graphics)
        Dim ipp As Integer
        Dim npp As Integer
        g.SmoothingMode = SmoothingMode.AntiAlias
        ' Uses the same normalisation as the paths, so the brushes match the wedges being filled.
        Call CalcolaPasso(ipp, npp)
        If BackgroundImage Is Nothing Then
            Dim bsc As New SolidBrush(m_csc)
            g.FillEllipse(bsc, ClientRectangle)
            bsc.Dispose()
        End If
        Dim bi As Brush = CreaGradienteInattivo(ipp, npp)
        Dim ba As Brush = CreaGradienteAttivo(ipp, npp)
        g.FillPath(bi, m_gpi)
        g.FillPath(ba, m_gpa)
        bi.Dispose()
        ba.Dispose()
    End Sub

#End Region

#Region "[Eventi]"

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Disegna(e.Graphics)
    End Sub

    ''' <summary>
    ''' All geometry is in client pixels, so a resize rebuilds the paths before repainting.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
        MyBase.OnSizeChanged(e)
        CalcolaDisegno()
        Invalidate()
    End Sub

#End Region

End Class
