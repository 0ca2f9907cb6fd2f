' Hosts a Direct3D device in a Windows Forms control and renders a scene through a camera, or
' shows the device creation error as text when no device could be made. The constructor builds the
' options, device, scene and camera, and outside design mode hooks Application.Idle so the control
' keeps invalidating itself; OnPaint then either draws the error or calls Disegna. Keyboard, mouse
' and wheel handlers move the camera, and many of them first refresh the scene center m_mv0 and
' radius m_mr0 through CalcolaDimensioniScena. The DevRegen and DevReset flags in m_opz are raised
' on device creation and reset, and cleared only after a successful draw or image. BeginInit and
' EndInit bracket designer initialization by suspending and resuming drawing.
Imports System.ComponentModel
Imports Microsoft.DirectX
Imports System.Drawing.Design

<LicenseProvider(GetType(MideVan.LicFileWindowsLicenseProvider))> _
Partial Public Class CtrMiniDirX
    Implements System.ComponentModel.ISupportInitialize

    ''' <summary>
    ''' Holds the license returned by LicenseManager.Validate in the constructor, which throws a
    ''' LicenseException when validation fails.
    ''' </summary>
    Private lic As License

    ''' <summary>
    ''' AreaDisegno only tests for Nessuno, so any other value applies the DXMarginiPixel inset.
    ''' </summary>
    Public Enum ModoMargini As Integer
        Nessuno = 0
        ColoreSfondo
    End Enum

    ''' <summary>
    ''' OnKeyDown ignores camera keys only when the mode is Nessuno.
    ''' </summary>
    Public Enum ModoTastiera As Integer
        Nessuno = 0
        GestioneVista
    End Enum

    ''' <summary>
    ''' Selects what a drag does in OnMouseMove; Nessuno also disables double-click view fitting and
    ''' the wheel, and Space toggles between Trasla and RuotaModello.
    ''' </summary>
    Public Enum ModoMouse As Integer
        Nessuno = 0
        Trasla
        RuotaVista
        RuotaModello
    End Enum

    ''' <summary>
    ''' VelocitaCostante steps by scene radius over the denominator, VelocitaProporzionale by the
    ''' camera's distance from the scene center over the denominator.
    ''' </summary>
    Public Enum ModoRotellaMouse As Integer
        Nessuno = 0
        VelocitaCostante
        VelocitaProporzionale
    End Enum

    ''' <summary>
    ''' Drawing options handed to every scene call; they also carry the DevRegen and DevReset flags
    ''' and the background color.
    ''' </summary>
    Private m_opz As DirX.OpzDisegno
    ''' <summary>
    ''' Declared WithEvents so the DeviceLost and DeviceReset handlers below are wired; Nothing here
    ''' is what DeviceErrore reports as an unusable device.
    ''' </summary>
    Private WithEvents m_dis As DirXDisegnatore
    ''' <summary>
    ''' Exception message and source captured when device creation fails, shown by DisegnaErrore.
    ''' </summary>
    Private m_deverr As String
    Private m_sce As DirXScena
    Private m_cam As DirXCamera
    ''' <summary>
    ''' While True, DeviceAttiva returns False, so painting and all input handling are skipped.
    ''' </summary>
    Private m_sr As Boolean

    Private m_ma As ModoMargini
    ''' <summary>
    ''' Inset in pixels applied to each side of the client area when margins are enabled.
    ''' </summary>
    Private m_marp As Integer

    Private m_mt As ModoTastiera
    ''' <summary>
    ''' Keyboard speeds in units and radians per second, used only while the scene's time is active.
    ''' </summary>
    Private m_tvt, m_tvr As Single

    Private m_mm As ModoMouse
    ''' <summary>
    ''' True moves drag and double-click from the middle button to the left one.
    ''' </summary>
    Private m_mats As Boolean
    Private m_mr As ModoRotellaMouse
    ''' <summary>
    ''' Denominator for wheel and non-timed keyboard steps; at or below Single.Epsilon the wheel
    ''' does nothing and keyboard steps keep their defaults.
    ''' </summary>
    Private m_dr As Single

    '-------
    'Mouse:
    '-------
    Private m_mta As Boolean
    ''' <summary>
    ''' Previous and current pointer positions during a drag; their difference gives each move's dx
    ''' and dy.
    ''' </summary>
    Private m_mp0, m_mp1 As Point
    ''' <summary>
    ''' Last two buttons pressed, shifted on every MouseDown and compared by OnDoubleClick.
    ''' </summary>
    Private m_mb0, m_mb1 As MouseButtons
    ''' <summary>
    ''' Passed to the scene's SferaCircoscritta by CalcolaDimensioniScena and then read as the scene
    ''' center and radius for orbiting, fitting and step sizes.
    ''' </summary>
    Private m_mv0 As Vector3
    Private m_mr0 As Single

    Public Sub New()
        ' Runs before any other setup, so an invalid license stops construction before a device is
        ' created.
        lic = LicenseManager.Validate(GetType(CtrMiniDirX), Me)
        '
        InitializeComponent()

        '-----------------------------
        'Inizializza il disegnatore:
        '-----------------------------
        m_dis = Nothing
        ' With AllPaintingInWmPaint and Opaque, Windows Forms does not erase the background, so
        ' Direct3D output is not overpainted; ResizeRedraw repaints after a resize.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.Opaque, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.UpdateStyles()
        '
        Me.MinimumSize = New Size(1, 1)
        '
        m_opz = New DirX.OpzDisegno
        '
        Try
            ' m_opz must already exist because CreaDevice sets its DevRegen flag.
            CreaDevice()
            m_deverr = String.Empty
        Catch ex As Exception
            ' Releases any partially built drawer and leaves m_dis as Nothing; nothing else in
            ' this class calls CreaDevice, so the control then stays in error mode.
            DistruggiDevice()
            m_deverr = ex.Message & Environment.NewLine & ex.Source
        End Try
        '
        m_sce = New DirXScena
        '
        m_cam = New DirXCamera
        '
        m_sr = False
        ' These defaults agree with the Reset and ShouldSerialize methods and with the
        ' DefaultValue attributes below.
        m_ma = ModoMargini.Nessuno
        m_marp = 10
        '
        m_mt = ModoTastiera.GestioneVista
        ' Ten units per second and one radian per second, matching the DefaultValue attributes of
        ' DXVtrTastiera and DXVrotTastiera.
        m_tvt = 10
        m_tvr = 1
        '
        m_mm = ModoMouse.RuotaModello
        m_mats = False
        m_mr = ModoRotellaMouse.VelocitaCostante
        m_dr = 10
        '
        m_mta = False
        ' No drag in progress and no buttons recorded yet.
        m_mp0 = Point.Empty
        m_mp1 = Point.Empty
        m_mb0 = MouseButtons.None
        m_mb1 = MouseButtons.None
        m_mv0 = Vector3.Empty
        m_mr0 = 0
        '
        If Not Me.DesignMode Then AddHandler Application.Idle, AddressOf HandleApplicationIdle
    End Sub

    '------------------------------------------------------------------------------------------------------
    'Modalità di gestione dei margini:

    <Category("MideVan"), _
    Description("Modalità di gestione dei margini.")> _
    Public Property DXModoMargini() As ModoMargini
        Get
            Return m_ma
        End Get
        Set(ByVal value As ModoMargini)
            ' Repaints only on a real change, because the mode alters the rectangle returned by
            ' AreaDisegno.
            If m_ma <> value Then
                m_ma = value
                Me.Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Windows Forms finds Reset and ShouldSerialize methods by name for properties that have no
    ''' DefaultValue attribute.
    ''' </summary>
    Friend Sub ResetDXModoMargini()
        DXModoMargini = ModoMargini.Nessuno
    End Sub

    Friend Function ShouldSerializeDXModoMargini() As Boolean
        Return Not m_ma.Equals(ModoMargini.Nessuno)
    End Function

    '------------------------------------------------------------------------------------------------------
    'Dimensione dei margini:

    <Category("MideVan"), _
    DefaultValue(10), _
    Description("Dimensioni dei margini (in pixel).")> _
    Public Property DXMarginiPixel() As Int32
        Get
            Return m_marp
        End Get
        Set(ByVal value As Int32)
            ' The new value takes effect in the next AreaDisegno call, which the repaint triggers.
            If m_marp <> value Then
                m_marp = value
                Me.Invalidate()
            End If
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------
    'Modalità di gestione della tastiera:

    <Category("MideVan"), _
    Description("Modalità di reazione alla pressione dei tasti della tastiera.")> _
    Public Property DXModoTastiera() As ModoTastiera
        Get
            Return m_mt
        End Get
        Set(ByVal value As ModoTastiera)
            ' No repaint is needed; the mode is read on the next key press.
            m_mt = value
        End Set
    End Property

    ''' <summary>
    ''' Assigns the field directly, which matches the setter because the setter has no side effects.
    ''' </summary>
    Friend Sub ResetDXModoTastiera()
        m_mt = ModoTastiera.GestioneVista
    End Sub

    ''' <summary>
    ''' Keeps the default GestioneVista out of designer-generated code.
    ''' </summary>
    Friend Function ShouldSerializeDXModoTastiera() As Boolean
        Return Not m_mt.Equals(ModoTastiera.GestioneVista)
    End Function

    ''' <summary>
    ''' Used in OnKeyDown as this speed times the scene's time interval.
    ''' </summary>
    <Category("MideVan"), _
    DefaultValue(10.0F), _
    Description("Velocità di movimento con la tastiera (traslazione, in unità al secondo).")> _
    Public Property DXVtrTastiera() As Single
        Get
            Return m_tvt
        End Get
        Set(ByVal value As Single)
            m_tvt = value
        End Set
    End Property

    ''' <summary>
    ''' Used in OnKeyDown as this speed times the scene's time interval.
    ''' </summary>
    <Category("MideVan"), _
    DefaultValue(1.0F), _
    Description("Velocità di movimento con la tastiera (rotazione, in radianti al secondo).")> _
    Public Property DXVrotTastiera() As Single
        Get
            Return m_tvr
        End Get
        Set(ByVal value As Single)
            m_tvr = value
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------
    'Modalità di gestione del mouse:

    <Category("MideVan"), _
    Description("Modalità di reazione ai click del mouse.")> _
    Public Property DXModoMouse() As ModoMouse
        Get
            Return m_mm
        End Get
        Set(ByVal value As ModoMouse)
            ' If a drag is active, releasing capture raises OnMouseCaptureChanged, which clears
            ' m_mta and ends the drag under the old mode.
            m_mm = value
            If m_mta Then
                Me.Invalidate()
                Me.Capture = False
            End If
        End Set
    End Property

    Friend Sub ResetDXModoMouse()
        m_mm = ModoMouse.RuotaModello
    End Sub

    Friend Function ShouldSerializeDXModoMouse() As Boolean
        Return Not m_mm.Equals(ModoMouse.RuotaModello)
    End Function

    <Category("MideVan"), _
    DefaultValue(False), _
    Description("Stabilisce se attivare la gestione automatica del mouse il mouse sul tasto sinistro invece che su quello centrale.")> _
    Public Property DXMouseTastoSx() As Boolean
        Get
            Return m_mats
        End Get
        Set(ByVal value As Boolean)
            ' Changing the drag button mid-drag ends the current drag the same way as DXModoMouse.
            m_mats = value
            If m_mta Then
                Me.Invalidate()
                Me.Capture = False
            End If
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------
    'Modalità di gestione della rotella del mouse:

    <Category("MideVan"), _
    Description("Modalità di reazione all'uso della rotella centrale del mouse.")> _
    Public Property DXModoRotellaMouse() As ModoRotellaMouse
        Get
            Return m_mr
        End Get
        Set(ByVal value As ModoRotellaMouse)
            ' Read on the next wheel event, so no repaint is needed.
            m_mr = value
        End Set
    End Property

    Friend Sub ResetDXModoRotellaMouse()
        m_mr = ModoRotellaMouse.VelocitaCostante
    End Sub

    Friend Function ShouldSerializeDXModoRotellaMouse() As Boolean
        Return Not m_mr.Equals(ModoRotellaMouse.VelocitaCostante)
    End Function

    <Category("MideVan"), _
    DefaultValue(10.0F), _
    Description("Imposta il denominatore da utilizzare per il calcolo della velocità di movimento con la rotella centrale del mouse.")> _
    Public Property DXDenominatoreRotellaMouse() As Single
        Get
            Return m_dr
        End Get
        Set(ByVal value As Single)
            ' Divides both the wheel step and, when scene time is inactive, the keyboard steps.
            m_dr = value
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------
    'Tipo di proiezione:

    <Category("MideVan"), _
    Description("Tipo di proiezione adottata.")> _
    Public Property DXTipoProiezione() As DirX.TipoProiezione
        Get
            ' The projection lives in the camera, so this property has no field of its own.
            Return m_cam.DXProiezione
        End Get
        Set(ByVal value As DirX.TipoProiezione)
            If m_cam.DXProiezione <> value Then
                m_cam.DXProiezione = value
                Me.Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Resets to perspective and repaints, because the projection changes the image.
    ''' </summary>
    Friend Sub ResetDXTipoProiezione()
        m_cam.DXProiezione = DirX.TipoProiezione.Prospettica
        Me.Invalidate()
    End Sub

    Friend Function ShouldSerializeDXTipoProiezione() As Boolean
        Return Not m_cam.DXProiezione.Equals(DirX.TipoProiezione.Prospettica)
    End Function

    '------------------------------------------------------------------------------------------------------
    'Orizzonte:

    <Category("MideVan"), _
    DefaultValue(10000.0F), _
    Description("Massima distanza di un oggetto dalla camera per essere considerato visibile. Gli oggetti più distanti non vengono disegnati.")> _
    Public Property DXOrizzonte() As Single
        Get
            ' Maps to the camera's far distance; DXVistaOttimizza also calls the camera's
            ' DXImpostaZLontano.
            Return m_cam.DXZLontano
        End Get
        Set(ByVal value As Single)
            m_cam.DXZLontano = value
            Me.Invalidate()
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------
    'Sfondo ambientale ("Skybox"):

    <Category("MideVan"), _
    DefaultValue(False), _
    Description("Sceglie se attivare lo sfondo ambientale (""Skybox"").")> _
    Public Property DXSfondoAmbiente() As Boolean
        Get
            ' Stored on the scene's background object, not in this control.
            Return m_sce.SfondoAmbiente.Attivo
        End Get
        Set(ByVal value As Boolean)
            m_sce.SfondoAmbiente.Attivo = value
            Me.Invalidate()
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------
    'Terreno:

    <Category("MideVan"), _
    DefaultValue(False), _
    Description("Sceglie se attivare il terreno.")> _
    Public Property DXTerreno() As Boolean
        Get
            ' Stored on the scene's terrain object, not in this control.
            Return m_sce.Terreno.Attivo
        End Get
        Set(ByVal value As Boolean)
            m_sce.Terreno.Attivo = value
            Me.Invalidate()
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------
    'Limiti:

    <Category("MideVan"), _
    DefaultValue(False), _
    Description("Sceglie se disegnare i limiti degli elementi contenuti.")> _
    Public Property DXDisegnaLimiti() As Boolean
        Get
            ' Stored in the drawing options passed to every scene draw.
            Return m_opz.LimitiDisegna
        End Get
        Set(ByVal value As Boolean)
            m_opz.LimitiDisegna = value
            Me.Invalidate()
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------
    'Scena:

    <Browsable(False), _
    DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Property DXScena() As DirXScena
        Get
            ' Hidden from the designer and not serialized; the scene is assigned at run time.
            Return m_sce
        End Get
        Set(ByVal value As DirXScena)
            ' Reassigning the same scene does nothing; a new scene gets EliminaRisorse, the same
            ' call made after device loss or a failed present, and no repaint is requested.
            If m_sce Is value Then Return
            m_sce = value
            If m_sce IsNot Nothing Then
                m_sce.EliminaRisorse()
            End If
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------
    'Sospensione disegno:

    <Browsable(False), _
    DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Property DXSospendiDisegno() As Boolean
        Get
            ' Suspending only sets the flag; resuming also restores the scene lights on the device
            ' and repaints.
            Return m_sr
        End Get
        Set(ByVal value As Boolean)
            m_sr = value
            If Not m_sr Then
                If Not DeviceErrore() Then
                    If m_sce IsNot Nothing Then
                        ' Reapplies the lights because scene or device changes made while
                        ' suspended did not reach the device.
                        m_sce.Luci.DevImpostaIlluminazione(m_dis.Device)
                    End If
                End If
                Me.Invalidate()
            End If
        End Set
    End Property

    '------------------------------------------------------------------------------------------------------
    'Impostazioni di vista:

    Public Sub DXVistaOttimizza()
        ' Refreshes the bounding sphere, fits the camera to it within the drawing area, then sets
        ' the far distance from that sphere before repainting.
        If DeviceErrore() Then Return

        CalcolaDimensioniScena()
        Dim ad As Rectangle = AreaDisegno()
        m_cam.DXTraslaOttimizza(ad, m_mv0, m_mr0)
        m_cam.DXImpostaZLontano(m_mv0, m_mr0)
        '
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Sets a standard view direction first, so the fit in the other overload uses the new
    ''' orientation.
    ''' </summary>
    Public Sub DXVistaOttimizza(ByVal vs As DirX.VistaStandard)
        If DeviceErrore() Then Return

        m_cam.DXVistaStandard(vs)
        DXVistaOttimizza()
    End Sub

    ''' <summary>
    ''' Orients the camera from two vectors, then fits it as the parameterless overload does.
    ''' </summary>
    Public Sub DXVistaOttimizza(ByVal aob As G3dVettore, ByVal asu As G3dVettore)
        If DeviceErrore() Then Return

        m_cam.DXVistaVettore(aob, asu)
        DXVistaOttimizza()
    End Sub

    ''' <summary>
    ''' Returns Nothing on a device error, a non-positive size, an inactive or lost device, or any
    ''' exception from the scene.
    ''' </summary>
    Public Function DXCreaBitmap(ByVal bpix As Integer, ByVal hpix As Integer) As System.Drawing.Bitmap
        If DeviceErrore() Then Return Nothing

        Try
            Return CreaImmagine(bpix, hpix)
        Catch ex As Exception
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns False on a device error, an inactive device or an exception; otherwise
    ''' SalvaScreenshot returns True.
    ''' </summary>
    Public Function DXSalvaScreenshotBmp(ByVal nf As String) As Boolean
        If DeviceErrore() Then Return False

        Try
            Return SalvaScreenshot(nf, Microsoft.DirectX.Direct3D.ImageFileFormat.Bmp)
        Catch ex As Exception
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Same as the BMP version, with JPEG output.
    ''' </summary>
    Public Function DXSalvaScreenshotJpg(ByVal nf As String) As Boolean
        If DeviceErrore() Then Return False

        Try
            Return SalvaScreenshot(nf, Microsoft.DirectX.Direct3D.ImageFileFormat.Jpg)
        Catch ex As Exception
        End Try

        Return False
    End Function

    '------------------------------------------------------------------------------------------------------
    'Ricerca di elementi alle coordinate di pixel specificate:

    Public Function DXCercaElementoPixel(ByVal x As Integer, ByVal y As Integer) As String
        'Se viene chiamata mentre la finestra è nascosta si possono verificare delle eccezioni in DX per l'impossibilità
        'ad accedere ai dati del buffer di profondità nascosti, e di conseguenza bisogna effettuare qua anche un test su
        'DevErrore() per evitare un'eventuale chiamata alla funzione in tale evenienza.
        If DeviceErrore() Then Return String.Empty

        ' A lost device cannot read the depth buffer either, so picking is skipped until Disegna
        ' recovers it.
        If m_dis.DevLost Then Return String.Empty

        Dim ad As Rectangle = AreaDisegno()
        ' Besides the point test, a degenerate area is rejected; with margins larger than the
        ' client area, AreaDisegno returns a single pixel.
        If ad.Width <= 0 Or ad.Height <= 0 OrElse Not ad.Contains(x, y) Then Return String.Empty

        ' Picking uses the same options, camera and area as drawing, so x and y are client pixel
        ' coordinates.
        Return m_sce.DXCercaElementoPixel(m_dis, m_opz, m_cam, ad, x, y)
    End Function

    '--------------------------------------
    'Procedure e funzioni relative al device
    '--------------------------------------

    Private Function CreaPresentParameters() As Microsoft.DirectX.Direct3D.PresentParameters
        ' Built fresh each time, so device creation and DevRecupera get identical settings:
        ' windowed, 32-bit back buffer, discard swap and an automatic 16-bit depth buffer.
        Dim pps As New Microsoft.DirectX.Direct3D.PresentParameters
        pps.Windowed = True
        pps.BackBufferFormat = Microsoft.DirectX.Direct3D.Format.X8R8G8B8
        pps.SwapEffect = Microsoft.DirectX.Direct3D.SwapEffect.Discard
        pps.AutoDepthStencilFormat = Microsoft.DirectX.Direct3D.DepthFormat.D16
        pps.EnableAutoDepthStencil = True
        Return pps
    End Function

    Private Sub CreaDevice()
        ' Uses the default adapter with a hardware device and starts from software vertex
        ' processing.
        Dim ordini As Integer = Microsoft.DirectX.Direct3D.Manager.Adapters.Default.Adapter
        Dim tipo As Microsoft.DirectX.Direct3D.DeviceType = Microsoft.DirectX.Direct3D.DeviceType.Hardware
        Dim comportamento As Microsoft.DirectX.Direct3D.CreateFlags = Microsoft.DirectX.Direct3D.CreateFlags.SoftwareVertexProcessing
        ' FpuPreserve, added later to every flag set, stops Direct3D from lowering floating-point
        ' precision, which .NET math on the same thread relies on.
        Dim caps As Microsoft.DirectX.Direct3D.Caps = Microsoft.DirectX.Direct3D.Manager.GetDeviceCaps(ordini, tipo)
        '
        If caps.DeviceCaps.SupportsHardwareTransformAndLight Then
            ' Hardware vertex processing replaces the software flag when the card supports
            ' transform and lighting.
            comportamento = Microsoft.DirectX.Direct3D.CreateFlags.HardwareVertexProcessing
        End If
        '
        If caps.DeviceCaps.SupportsPureDevice Then
            ' The pure device flag is added whenever the caps report it, on top of whichever
            ' vertex processing was chosen.
            comportamento = comportamento Or Microsoft.DirectX.Direct3D.CreateFlags.PureDevice
        End If
        '
        comportamento = comportamento Or Microsoft.DirectX.Direct3D.CreateFlags.FpuPreserve
        '
        Dim dev As New Microsoft.DirectX.Direct3D.Device(ordini, tipo, Me, comportamento, CreaPresentParameters)
        '
        m_dis = New DirXDisegnatore(dev)
        ' Marks scene data for regeneration on the first draw; Disegna and CreaImmagine clear it
        ' after success.
        m_opz.DevRegen = True
    End Sub

    Private Sub DistruggiDevice()
        ' Safe to call repeatedly: after the first call m_dis is Nothing.
        If m_dis Is Nothing Then Return

        If m_dis.Device IsNot Nothing Then
            ' The Disposed check avoids disposing a device twice.
            If Not m_dis.Device.Disposed Then m_dis.Device.Dispose()
            m_dis.Device = Nothing
        End If

        m_dis = Nothing
    End Sub

    ''' <summary>
    ''' Called only from the DeviceReset handler; each filter prefers anisotropic, falls back to
    ''' linear and otherwise keeps the device's current setting.
    ''' </summary>
    Private Sub ImpostaDevice()
        'Filtri di ridimensionamento dei device:
        If m_dis.Device.DeviceCaps.TextureFilterCaps.SupportsMinifyAnisotropic Then
            'Abilita il filtro di minificazione anisotropico solo se viene quindi abilitato anche quello di ingrandimento 
            'nella pipeline.
            m_dis.Device.SamplerState(0).MinFilter = Microsoft.DirectX.Direct3D.TextureFilter.Anisotropic
        ElseIf m_dis.Device.DeviceCaps.TextureFilterCaps.SupportsMinifyLinear Then
            m_dis.Device.SamplerState(0).MinFilter = Microsoft.DirectX.Direct3D.TextureFilter.Linear
        End If
        If m_dis.Device.DeviceCaps.TextureFilterCaps.SupportsMagnifyAnisotropic Then
            m_dis.Device.SamplerState(0).MagFilter = Microsoft.DirectX.Direct3D.TextureFilter.Anisotropic
        ElseIf m_dis.Device.DeviceCaps.TextureFilterCaps.SupportsMagnifyLinear Then
            m_dis.Device.SamplerState(0).MagFilter = Microsoft.DirectX.Direct3D.TextureFilter.Linear
        End If
    End Sub

    ''' <summary>
    ''' True only while no drawer exists, which after the constructor means device creation failed.
    ''' </summary>
    Private Function DeviceErrore() As Boolean
        Return m_dis Is Nothing
    End Function

    'Determina se il device sia in grado di ricevere comandi o meno:
    Private Function DeviceAttiva(ByVal cdl As Boolean) As Boolean
        ' Checked in order: suspended drawing, missing objects, then a lost device only when cdl
        ' is True; OnPaint passes False because Disegna tries to recover a lost device itself.
        If m_sr Then Return False
        If m_dis Is Nothing OrElse m_sce Is Nothing OrElse m_opz Is Nothing OrElse m_cam Is Nothing Then Return False
        If cdl AndAlso m_dis.DevLost Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Example: a 200x100 client with a 10 px margin gives (10,10,180,80); with a 50 px margin 2*50
    ''' &gt;= 100, so a 1x1 rectangle at (100,50) is returned.
    ''' </summary>
    Private Function AreaDisegno() As Rectangle
        Dim r As Rectangle = Me.ClientRectangle

        If Not m_ma = ModoMargini.Nessuno Then
            If 2 * m_marp >= r.Width OrElse 2 * m_marp >= r.Height Then
                r.X = r.Width \ 2
                r.Y = r.Height \ 2
                r.Width = 1
                r.Height = 1
            Else
                r.X += m_marp
                r.Y += m_marp
                r.Width -= 2 * m_marp
                r.Height -= 2 * m_marp
            End If
        End If

        Return r
    End Function

    Private Sub CalcolaDimensioniScena()
        If DeviceErrore() Then Return

        ' Passes the center and radius fields along with the drawer and options; callers read
        ' those fields right after this call.
        m_sce.SferaCircoscritta(m_dis, m_opz, m_mv0, m_mr0)
    End Sub

    ''' <summary>
    ''' Clears with the back color and draws the error text centered in red across the client area.
    ''' </summary>
    Private Sub DisegnaErrore(ByVal g As Graphics)
        Dim ar As New RectangleF(Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.ClientRectangle.Width, Me.ClientRectangle.Height)
        Dim sf As New StringFormat()
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        '
        g.Clear(Me.BackColor)
        '
        Dim s As String = String.Format("Le DirectX non sono disponibili.{0}{1}", Environment.NewLine, m_deverr)
        g.DrawString(s, Me.Font, Brushes.Red, ar, sf)
        '
        sf.Dispose()
    End Sub

    Private Sub Disegna()
        ' Tries to recover a lost device with fresh present parameters; on failure the frame is
        ' skipped, and the next idle invalidation retries.
        If m_dis.DevLost AndAlso Not m_dis.DevRecupera(CreaPresentParameters) Then Return

        Dim ad As Rectangle = AreaDisegno()
        ' Uses `Or`, so both sides are evaluated; either a zero width or a zero height skips the
        ' frame.
        If ad.Width <= 0 Or ad.Height <= 0 Then Return

        ' Copied every frame so the scene clears with the control's current back color.
        m_opz.ColoreSfondo = Me.BackColor
        m_sce.Disegna(m_dis, m_opz, m_cam, ad)

        ' If presenting fails, scene resources are released and the return leaves DevRegen and
        ' DevReset set, so the next draw rebuilds everything.
        If Not m_dis.DevRappresentaScena() Then
            m_sce.EliminaRisorse()
            Return
        End If

        ' Flags are cleared only after a successful present.
        m_opz.DevRegen = False
        m_opz.DevReset = False
    End Sub

    Private Function CreaImmagine(ByVal bpix As Int32, ByVal hpix As Int32) As Bitmap
        ' Size is checked before device state, so a bad size returns Nothing without touching the
        ' scene.
        If bpix <= 0 OrElse hpix <= 0 Then Return Nothing
        If Not DeviceAttiva(True) Then Return Nothing

        m_opz.ColoreSfondo = Me.BackColor
        ' The image is produced by the scene at the requested size, independent of the control's
        ' drawing area.
        Dim img As Bitmap = m_sce.CreaImmagine(m_dis, m_opz, m_cam, bpix, hpix)

        ' Rendering an image consumes pending regeneration and reset requests just as a frame
        ' does.
        m_opz.DevRegen = False
        m_opz.DevReset = False

        Return img
    End Function

    Private Function SalvaScreenshot(ByVal nf As String, ByVal fof As Microsoft.DirectX.Direct3D.ImageFileFormat) As Boolean
        ' Exceptions from the scene are not caught here; the public wrappers turn them into False.
        If Not DeviceAttiva(True) Then Return False

        m_sce.SalvaScreenshot(m_dis, nf, fof)
        '
        Return True
    End Function

    ''' <summary>
    ''' Invalidating on every idle keeps repainting continuous, which also lets Disegna retry
    ''' recovery of a lost device.
    ''' </summary>
    Private Sub HandleApplicationIdle(ByVal sender As Object, ByVal e As EventArgs)
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Calls the base to raise the Paint event, then overdraws the client area with the error
        ' text.
        If DeviceErrore() Then
            MyBase.OnPaint(e)
            DisegnaErrore(e.Graphics)
            Return
        End If

        ' While suspended or missing objects, only the base paint runs; with the Opaque style, the
        ' previous image is not erased.
        If Not DeviceAttiva(False) Then
            MyBase.OnPaint(e)
            Return
        End If

        Disegna()
    End Sub

    ''' <summary>
    ''' Arrow keys are claimed as input so they reach OnKeyDown instead of moving focus between
    ''' controls.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            Case Keys.Left, Keys.Up, Keys.Right, Keys.Down : Return True
            Case Else : Return MyBase.IsInputKey(keyData)
        End Select
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Marks every key as handled and suppresses its character before raising KeyDown to other
        ' listeners.
        e.Handled = True
        e.SuppressKeyPress = True
        MyBase.OnKeyDown(e)

        If Not DeviceAttiva(True) Then Return

        If m_mt = ModoTastiera.Nessuno Then Return

        ' Defaults are 1 unit and 0.01 rad; with active time and an interval of 0.05 s, m_tvt 10
        ' gives a 0.5 step; time active with a zero interval keeps the defaults.
        Dim lin As Single = 1.0F
        Dim ang As Single = 0.01F
        If m_sce.Tempo.Attivo Then
            If m_sce.Tempo.Intervallo > 0 Then
                lin = m_tvt * m_sce.Tempo.Intervallo
                ang = m_tvr * m_sce.Tempo.Intervallo
            End If
        ElseIf m_dr > Single.Epsilon Then
            CalcolaDimensioniScena()
            lin = Math.Max(1.0F, m_mr0 / (2.0F * m_dr))
            ang = CSng(Math.PI / (2.0F * m_dr))
        End If

        ' Arrows, WASD, Q and E translate; R/F, T/G and Y/H rotate about the camera; U/J and I/K
        ' refresh the scene center first and orbit around it.
        Select Case e.KeyCode
            Case Keys.Up, Keys.W : m_cam.DXTraslaSguardo(+lin) : Me.Invalidate() 'Traslazione sguardo avanti.
            Case Keys.Down, Keys.S : m_cam.DXTraslaSguardo(-lin) : Me.Invalidate() 'Traslazione sguardo indietro.
            Case Keys.Left, Keys.A : m_cam.DXTraslaDestra(-lin) : Me.Invalidate() 'Traslaziona sguardo sinistra.
            Case Keys.Right, Keys.D : m_cam.DXTraslaDestra(+lin) : Me.Invalidate() 'Traslazione sguardo destra.
            Case Keys.Q : m_cam.DXTraslaAlto(-lin) : Me.Invalidate() 'Traslazione sguardo giù.
            Case Keys.E : m_cam.DXTraslaAlto(+lin) : Me.Invalidate() 'Traslazione sguardo sù.
            Case Keys.R : m_cam.DXRuotaAlto(+ang) : Me.Invalidate() 'Rotazione sguardo giù.
            Case Keys.F : m_cam.DXRuotaAlto(-ang) : Me.Invalidate() 'Rotazione sguardo sù.
            Case Keys.T : m_cam.DXRuotaDestra(+ang) : Me.Invalidate() 'Rotazione sguardo sinistra.
            Case Keys.G : m_cam.DXRuotaDestra(-ang) : Me.Invalidate() 'Rotazione sguardo destra.
            Case Keys.Y : m_cam.DXRuotaSguardo(+ang) : Me.Invalidate() 'Rotazione sguardo destra attorno all'asse sguardo.
            Case Keys.H : m_cam.DXRuotaSguardo(-ang) : Me.Invalidate() 'Rotazione sguardo sinistra attorno all'asse sguardo.
            Case Keys.U : CalcolaDimensioniScena() : m_cam.DXRuotaAlto(m_mv0, +ang) : Me.Invalidate() 'Rotazione sguardo giù attorno al centro di disegno.
            Case Keys.J : CalcolaDimensioniScena() : m_cam.DXRuotaAlto(m_mv0, -ang) : Me.Invalidate() 'Rotazione sguardo sù attorno al centro di disegno.
            Case Keys.I : CalcolaDimensioniScena() : m_cam.DXRuotaDestra(m_mv0, +ang) : Me.Invalidate() 'Rotazione sguardo sinistra attorno al centro di disegno.
            Case Keys.K : CalcolaDimensioniScena() : m_cam.DXRuotaDestra(m_mv0, -ang) : Me.Invalidate() 'Rotazione sguardo destra attorno al centro di disegno.
        End Select

        ' Space is tested outside the Select; it swaps only between Trasla and RuotaModello and
        ' leaves RuotaVista and Nessuno unchanged.
        If e.KeyCode = Keys.Space Then
            Select Case m_mm
                Case ModoMouse.Trasla : m_mm = ModoMouse.RuotaModello
                Case ModoMouse.RuotaModello : m_mm = ModoMouse.Trasla
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Also updates the options copy of the color, for draws outside OnPaint such as CreaImmagine.
    ''' </summary>
    Protected Overrides Sub OnBackColorChanged(ByVal e As System.EventArgs)
        MyBase.OnBackColorChanged(e)
        m_opz.ColoreSfondo = Me.BackColor
        Me.Invalidate() 'Ridisegna tutto lo schermo.
    End Sub

    ''' <summary>
    ''' Records the button for OnDoubleClick and, with the configured button (left when m_mats is
    ''' set, middle otherwise) and a mouse mode, starts the mouse operation that OnMouseMove runs.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)

        If Not DeviceAttiva(True) Then Return

        ' Button history shifts on every press, even presses that do not start a drag.
        m_mb0 = m_mb1
        m_mb1 = e.Button
        Dim tasto As MouseButtons = If(m_mats, MouseButtons.Left, MouseButtons.Middle)
        If e.Button <> tasto OrElse m_mm = ModoMouse.Nessuno Then Return
        ' Both positions start at the press point, so the first move measures its step from there.
        m_mp0 = e.Location
        m_mp1 = e.Location
        m_mta = True
        ' Capture keeps move events arriving while the pointer leaves the control; releasing it
        ' later ends the drag in OnMouseCaptureChanged.
        Me.Capture = True
    End Sub

    ''' <summary>
    ''' While the mouse operation is active, each move drags the view by the pointer's step: a
    ''' traslation sized on the scene, or a rotation of PI for the height of the drawing area.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)

        If Not m_mta OrElse Not DeviceAttiva(True) Then Return

        m_mp0 = m_mp1
        m_mp1 = e.Location
        Dim dx As Integer = m_mp1.X - m_mp0.X
        Dim dy As Integer = m_mp1.Y - m_mp0.Y
        ' A move with no pixel change does no camera work and no repaint.
        If dx = 0 AndAlso dy = 0 Then Return
        Dim ad As Rectangle = AreaDisegno()
        ' Example: a drawing area 300 px high gives PI/300 rad per pixel, so a full-height drag
        ' turns half a revolution; Max avoids division by zero.
        Dim ang As Single = CSng(Math.PI / Math.Max(ad.Height, 1))

        Select Case m_mm
            Case ModoMouse.Trasla
                ' The scene follows the pointer: the camera moves the other way.
                CalcolaDimensioniScena()
                ' Example: radius 50 and height 200 give 0.5 units per pixel, so a full-height
                ' drag moves one scene diameter; radius is floored at 1.
                Dim lin As Single = 2.0F * Math.Max(m_mr0, 1.0F) / Math.Max(ad.Height, 1)
                m_cam.DXTraslaDestra(-dx * lin)
                m_cam.DXTraslaAlto(dy * lin)
            Case ModoMouse.RuotaVista
                ' Rotates the camera in place, with the horizontal sign opposite to RuotaModello.
                m_cam.DXRuotaDestra(-dx * ang)
                m_cam.DXRuotaAlto(dy * ang)
            Case ModoMouse.RuotaModello
                ' Refreshes the center before orbiting so the rotation follows the current scene.
                CalcolaDimensioniScena()
                m_cam.DXRuotaDestra(m_mv0, dx * ang)
                m_cam.DXRuotaAlto(m_mv0, dy * ang)
        End Select
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Only releases capture; the drag flag itself is cleared in OnMouseCaptureChanged.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)

        If Not DeviceAttiva(True) Then Return

        'Disattivazione funzione mouse:
        If m_mta Then Me.Capture = False
    End Sub

    ''' <summary>
    ''' Fits the view only when the last two presses were both the configured drag button and a
    ''' mouse mode is set.
    ''' </summary>
    Protected Overrides Sub OnDoubleClick(ByVal e As System.EventArgs)
        MyBase.OnDoubleClick(e)

        If Not DeviceAttiva(True) Then Return

        If m_mats Then
            If Not m_mb0 = MouseButtons.Left OrElse Not m_mb1 = MouseButtons.Left Then Return
        Else
            If Not m_mb0 = MouseButtons.Middle OrElse Not m_mb1 = MouseButtons.Middle Then Return
        End If
        If m_mm = ModoMouse.Nessuno Then Return

        Me.DXVistaOttimizza()
    End Sub

    'Risolve il BUG del mouse.
    Protected Overrides Sub OnMouseCaptureChanged(ByVal e As System.EventArgs)
        ' m_mta becomes False only here, so every end of a drag, by MouseUp or property change,
        ' passes through this handler.
        MyBase.OnMouseCaptureChanged(e)
        If m_mta Then
            ' Disposes a non-default cursor before restoring the default arrow.
            If Not Me.Cursor Is Cursors.Default Then Me.Cursor.Dispose()
            Me.Cursor = System.Windows.Forms.Cursors.Default
            m_mta = False
        End If
    End Sub

    ''' <summary>
    ''' Moves the camera along its line of sight by one step per wheel event; only the sign of Delta
    ''' matters.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseWheel(e)

        If Not DeviceAttiva(True) Then Return

        ' Returns if either mode is Nessuno or the denominator is at or below Single.Epsilon; `Or`
        ' evaluates both sides.
        If Not (m_mm <> ModoMouse.Nessuno AndAlso m_mr <> ModoRotellaMouse.Nessuno) Or m_dr <= Single.Epsilon Then Return
        CalcolaDimensioniScena()
        ' A zero-radius scene gives no meaningful step, so the wheel is ignored.
        If m_mr0 <= Single.Epsilon Then Return

        ' Example: radius 100 and m_dr 10 step 10 units with constant speed; a camera 250 units
        ' from the center steps 25 with proportional speed.
        Dim d As Single = 1.0F
        Select Case m_mr
            Case ModoRotellaMouse.VelocitaCostante : d = m_mr0 / m_dr
            Case ModoRotellaMouse.VelocitaProporzionale : d = (m_cam.DXPosizione - m_mv0).Length / m_dr
        End Select

        If e.Delta < 0 Then
            m_cam.DXTraslaSguardo(-d)
        Else
            m_cam.DXTraslaSguardo(+d)
        End If
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Scene resources are released when the device is lost and rebuilt once Disegna recovers it.
    ''' </summary>
    Private Sub m_dis_DeviceLost(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_dis.DeviceLost
        m_sce.EliminaRisorse()
    End Sub

    ''' <summary>
    ''' After a reset, DevReset forces the scene to rebuild, and sampler filters and lights are
    ''' reapplied because a reset drops device state.
    ''' </summary>
    Private Sub m_dis_DeviceReset(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_dis.DeviceReset
        'Imposta il modello generale della scena come da rifare:
        m_opz.DevReset = True
        '
        ImpostaDevice()
        m_sce.Luci.DevImpostaIlluminazione(m_dis.Device)
    End Sub

    '************************************************************************************************************************
    'Compatibilità con le BeginInit -EndInit:

    Private Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        ' Suspends drawing while the designer sets properties in bulk.
        DXSospendiDisegno = True
    End Sub

    Private Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        ' Resuming reapplies scene lights to the device and repaints, as the DXSospendiDisegno
        ' setter does.
        DXSospendiDisegno = False
    End Sub

End Class
