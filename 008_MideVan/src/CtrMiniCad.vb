' Namespace
<System.ComponentModel.DefaultEvent("ISCadMouseClick")> _
Partial Public Class CtrMiniCad
    Implements System.ComponentModel.ISupportInitialize, ICadDisegno
    ' Enumerazioni
    Enum ModoMouse
        ''' <summary>
        ''' In this mode a left press is reported as a click and a middle drag pans the view. Two
        ''' middle presses in a row fit the drawing to the control.
        ''' </summary>
        Normale = 0         ' modalità normale
        ''' <summary>
        ''' A left drag zooms about the pressed point. Each pixel the pointer moves up multiplies
        ''' the zoom by 1.01, and each pixel down divides it by 1.01.
        ''' </summary>
        VistaZoom = 1       ' modalità zoom con cursore
        ''' <summary>
        ''' A left drag pans the view by the pointer's pixel movement, converted to millimetres at
        ''' the buffer's DPI.
        ''' </summary>
        VistaTrasla = 2     ' modalità traslazione con cursore
    End Enum
    ''' <summary>
    ''' The mode decides what DisegnaMargini paints in the band m_marp pixels wide on each side. Any
    ''' mode other than Nessuno also shrinks the drawing area by m_marp in CadAreaDisegnoForm,
    ''' CadVistaOttimizza and CadVistaFinestra.
    ''' </summary>
    Enum ModoMargini
        Nessuno = 0         ' margini non disegnati
        ColoreSfondo = 1    ' margini disegnati col colore di	sfondo
        Colore = 2          ' margini disegnati col colore plt1
        Righello = 3        ' margini disegnati come Righello
        Griglia = 4         ' margini disegnati come Griglia
    End Enum
    ' Eventi
    Public Event ISCadMouseClick(ByVal sender As Object, ByVal e As ISCadMouseEventArgs)
    ''' <summary>
    ''' Raised by OnDoubleClick for a left double-click, after the optional tooltip update, with the
    ''' sheet point under the pointer.
    ''' </summary>
    Public Event ISCadMouseDoubleClick(ByVal sender As Object, ByVal e As ISCadMouseEventArgs)
    ''' <summary>
    ''' Raised by OnMouseMove only when no view drag is in progress. It carries both the sheet point
    ''' and the trapped real point, or the plain real point when nothing is caught.
    ''' </summary>
    Public Event ISCadMouseMove(ByVal sender As Object, ByVal e As ISCadMouseEventArgs)
    Public Event ISCadMouseLine(ByVal sender As Object, ByVal e As ISCadMouse2EventArgs)
    Public Event ISCadMouseRect(ByVal sender As Object, ByVal e As ISCadMouse2EventArgs)
    Public Event ISCadMousePoli(ByVal sender As Object, ByVal e As ISCadMouseNEventArgs)
    ''' <summary>
    ''' Raised after each wheel step that changes the zoom, so the host can refresh anything that
    ''' depends on the view.
    ''' </summary>
    Public Event ISCadMouseVista(ByVal sender As Object, ByVal e As System.EventArgs)
    ' Dati membro
    Private m_cad As CadDisegno                 ' il disegno
    ''' <summary>
    ''' Holds the mapping between sheet, real and designer coordinates. It is kept pointing at m_cad
    ''' and is handed out only as a clone.
    ''' </summary>
    Private m_cad_vis As CadVista               ' vista disegno
    ''' <summary>
    ''' Declared WithEvents so the style-table handlers at the end refill the buffer. Reassigning it
    ''' to another drawing's table moves the event hookup with it; the level table below works the
    ''' same way.
    ''' </summary>
    Private WithEvents m_cad_ts As ICadStili    ' tabella stili
    Private WithEvents m_cad_liv As ICadLivelli ' tabella livelli
    ''' <summary>
    ''' Holds the candidate points, the projection points and the construction geometry. Index 0 is
    ''' the candidate reported to callers when it is marked as caught.
    ''' </summary>
    Private m_trap As CadTrappola               ' trappola
    ''' <summary>
    ''' Filled by CadNodiBlocca. It is emptied whenever nodes are switched off or the geometry it
    ''' refers to is cleared or moved, in most paths after m_cad.NodiSblocca.
    ''' </summary>
    Private m_ndel As CadNodi                    ' nodi degli elementi
    Private m_bgc As BufferedGraphicsContext    ' gestore dei buffer per le operazioni grafiche
    Private m_bg As BufferedGraphics            ' buffer per le operazioni grafiche 
    ''' <summary>
    ''' Draws into m_bg's Graphics over the pixel area from CadAreaDisegnoForm. The pixel
    ''' conversions and the measuring calls to m_cad all go through it.
    ''' </summary>
    Private m_bgdis As WGdiDisegnatore          ' disegnatore col buffer
    Private m_bgb As Bitmap                     ' immagine per lo sfondo del buffer
    ''' <summary>
    ''' True from a pan or zoom press until capture is lost, when OnMouseCaptureChanged clears it.
    ''' While true, mouse moves change the view instead of the trap.
    ''' </summary>
    Private m_mt As Boolean                     ' gestione del mouse intrappolato
    Private m_mm As ModoMouse                   ' modo di reazione al movimento del mouse
    Private m_ma As ModoMargini                 ' modalità gestione margini
    Private m_marp As Integer                   ' margine per la visualizzazione in pixel
    Private m_mpdp As Integer                   ' margine extra per la visualizzazione in pixel
    Private m_marat As Integer                  ' dimensione testo dei margini in pixel
    Private m_marcs As Color                    ' colore sfondo dei margini
    Private m_marct As Color                    ' colore testo dei margini
    Private m_mpm As G2dInsPunti                ' punti del mouse traslato
    ''' <summary>
    ''' Fixed zoom centre for a VistaZoom drag, stored at the press.
    ''' </summary>
    Private m_mp0 As Point                      ' punto di cattura del mouse
    ''' <summary>
    ''' Updated after each drag move, so pan and zoom steps are computed from the previous event,
    ''' not from the press.
    ''' </summary>
    Private m_mp1 As Point                      ' punto di movimento del mouse
    ''' <summary>
    ''' m_mb0 and m_mb1 hold the buttons of the last two presses. OnDoubleClick reads them to tell a
    ''' middle double-click from a left one.
    ''' </summary>
    Private m_mb0 As MouseButtons               ' stato del mouse prima dell'evento attuale
    Private m_mb1 As MouseButtons               ' stato del mouse al momento dell'evento attuale
    ''' <summary>
    ''' Checked first by Ridisegna and by the timer. While set, changes pile up without any repaint
    ''' until it is cleared.
    ''' </summary>
    Private m_sr As Boolean                     ' flag per sospendere il ridisegno
    Private m_dld As Boolean                    ' flag per disegnare limiti del disegno
    Private m_dsltz As Boolean                  ' flag per dissegnare soltanto i limiti durante traslazione-zoom
    Private m_vti As Boolean                    ' flag per la visualizzazione automatica delle informazioni
    ''' <summary>
    ''' Converted to real units at the current zoom each time the trap or the projection points are
    ''' computed, so the catch radius stays constant on screen.
    ''' </summary>
    Private m_dtra As Integer     ' distanza di attivazione della trappola [pixels]
    Private m_dnel As Integer                   ' distanza di attivazione dei nodi degli elementi [pixel]
    Private m_ptat As Boolean                   ' flag per la trappola dinamica sui punti di proiezione
    ''' <summary>
    ''' Counts timer ticks since the pointer last moved. A value of -1 means the projection points
    ''' were already updated for this rest position, and counting waits for the next move.
    ''' </summary>
    Private m_ptnr As Integer                   ' numero di riquadri in tilt prima del conteggio dei punti di proiezione

    ' The control holds its own drawing (the programs add elements to it directly); its defaults
    ' are those of the DefaultValue attributes and Reset methods below.
    Public Sub New()
        InitializeComponent()
        ' The view is created after the drawing because it wraps it. The trap and node sets read
        ' their activation distances from m_dtra and m_dnel, so those fields are assigned before
        ' the sets are built.
        m_cad = New CadDisegno
        m_cad_vis = New CadVista(m_cad)
        m_cad_ts = m_cad.Stili
        m_cad_liv = m_cad.Livelli
        m_dtra = 10 : m_dnel = 10 : m_dsltz = True : m_marp = 10 : m_mpdp = 5 : m_marat = 8
        m_marcs = Color.LemonChiffon : m_marct = Color.Black
        m_trap = New CadTrappola(m_dtra, m_dtra)
        m_ndel = New CadNodi(m_dnel)
        ' CreaBuffer must run last. It sizes the designer's pixel area through CadAreaDisegnoForm,
        ' which reads m_mpdp, m_marp and m_ma, so those fields need their values first.
        CreaBuffer()
    End Sub

#Region "Proprieta'"

    ''' <summary>
    ''' The mode decides how OnMouseDown, OnMouseMove and OnMouseUp react. Changing it during a view
    ''' drag repaints and releases capture, which makes OnMouseCaptureChanged clear m_mt and restore
    ''' the cursor.
    ''' </summary>
    <System.ComponentModel.Description("Modalità di reazione ai click del mouse.")> _
    <System.ComponentModel.Category("MideVan")> _
    Public Property CadModoMouse() As ModoMouse
        Get
            Return m_mm
        End Get
        Set(ByVal value As ModoMouse)
            m_mm = value
            If m_mt Then
                CadFormRidisegna()
                Me.Capture = False
            End If
        End Set
    End Property
    ''' <summary>
    ''' Nothing for an enum is its zero value, so this restores Normale. The designer calls it
    ''' through the Reset naming convention.
    ''' </summary>
    Friend Overloads Sub ResetCadModoMouse()
        m_mm = Nothing
    End Sub
    ''' <summary>
    ''' True only when the mode is not Normale, so the designer writes the property into code only
    ''' when it differs from the reset value.
    ''' </summary>
    Friend Overloads Function ShouldSerializeCadModoMouse() As Boolean
        Return Not m_mm = Nothing
    End Function
    ''' <summary>
    ''' Read only by OnDoubleClick, which then sets the tooltip for a left double-click.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Description("Mostra informazioni automaticamente al movimento del mouse.")> _
    <System.ComponentModel.Category("MideVan")> _
    Public Property CadMostraInfoMouse() As Boolean
        Get
            Return m_vti
        End Get
        Set(ByVal value As Boolean)
            m_vti = value
        End Set
    End Property
    ''' <summary>
    ''' This property and the four after it pass straight through to the view options and do not
    ''' repaint. A later Ridisegna with a buffer refill is needed before the change shows.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Description("Stabilisce se ignorare gli spessori nel disegno.")> _
    <System.ComponentModel.Category("MideVan")> _
    Public Property CadDisegnoIgnoraSpessori() As Boolean
        Get
            Return m_cad_vis.Opzioni.IgnoraSpessori
        End Get
        Set(ByVal value As Boolean)
            m_cad_vis.Opzioni.IgnoraSpessori = value
        End Set
    End Property
    <System.ComponentModel.DefaultValue(0.2F)> _
  <System.ComponentModel.Description("Stabilisce lo spessore predefinito delle linee nel disegno [mm].")> _
    <System.ComponentModel.Category("MideVan")> _
    Public Property CadDisegnoSpessorePredefinito() As Single
        Get
            Return m_cad_vis.Opzioni.SpessorePredefinito
        End Get
        Set(ByVal value As Single)
            m_cad_vis.Opzioni.SpessorePredefinito = value
        End Set
    End Property
    <System.ComponentModel.DefaultValue(0.1F)> _
  <System.ComponentModel.Description("Stabilisce lo spessore minimo delle linee nel disegno [mm].")> _
    <System.ComponentModel.Category("MideVan")> _
    Public Property CadDisegnoSpessoreMinimo() As Single
        Get
            Return m_cad_vis.Opzioni.SpessoreMinimo
        End Get
        Set(ByVal value As Single)
            m_cad_vis.Opzioni.SpessoreMinimo = value
        End Set
    End Property
    <System.ComponentModel.DefaultValue(10.0F)> _
  <System.ComponentModel.Description("Stabilisce lo spessore massimo delle linee nel disegno [mm].")> _
    <System.ComponentModel.Category("MideVan")> _
    Public Property CadDisegnoSpessoreMassimo() As Single
        Get
            Return m_cad_vis.Opzioni.SpessoreMassimo
        End Get
        Set(ByVal value As Single)
            m_cad_vis.Opzioni.SpessoreMassimo = value
        End Set
    End Property
    <System.ComponentModel.DefaultValue(False)> _
  <System.ComponentModel.Description("Stabilisce se disegnare in scala di grigio.")> _
    <System.ComponentModel.Category("MideVan")> _
    Public Property CadDisegnoScalaGrigio() As Boolean
        Get
            Return m_cad_vis.Opzioni.LivelliDiGrigio
        End Get
        Set(ByVal value As Boolean)
            m_cad_vis.Opzioni.LivelliDiGrigio = value
        End Set
    End Property
    ''' <summary>
    ''' Toggling the trap empties its points and the projection points, so nothing from the previous
    ''' state is drawn or returned, then repaints. The timer runs only while both the trap and the
    ''' dynamic projection are on. Its state is set on every assignment, even an unchanged one.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False)> _
    <System.ComponentModel.Description("Trappola attiva o disattiva.")> _
       <System.ComponentModel.Category("MideVan")> _
       Public Property CadTrappolaAttiva() As Boolean
        Get
            Return (m_trap.Opzioni.Attiva)
        End Get
        Set(ByVal value As Boolean)
            If Not m_trap.Opzioni.Attiva = value Then
                m_trap.Opzioni.Attiva = value
                m_trap.Svuota()
                EliminaPuntiProiezione()
                Ridisegna(True, True)
            End If
            c_tim.Enabled = m_ptat AndAlso value
        End Set
    End Property
    ''' <summary>
    ''' Dynamic projection collects projection points when the pointer rests (see c_tim_Tick). A
    ''' change clears them and restarts the tick count. Enabling it with the trap off leaves the
    ''' timer stopped until CadTrappolaAttiva is set.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False)> _
   <System.ComponentModel.Description("Trappola dinamica attiva o disattiva.")> _
   <System.ComponentModel.Category("MideVan")> _
   Public Property CadTrappolaDinamica() As Boolean
        Get
            Return m_ptat
        End Get
        Set(ByVal value As Boolean)
            If Not m_ptat = value Then
                m_ptat = value
                m_ptnr = 0
                EliminaPuntiProiezione()
                Ridisegna(True, True)
            End If
            c_tim.Enabled = value AndAlso m_trap.Opzioni.Attiva
        End Set
    End Property
    ''' <summary>
    ''' Only the pixel value is stored. CalcolaTrappola and AggiornaPuntiProiezione convert it to
    ''' real units each time, so a new value applies from the next pointer move.
    ''' </summary>
    <System.ComponentModel.DefaultValue(10)> _
    <System.ComponentModel.Description("Distanza di attivazione della trappola (in pixel).")> _
 <System.ComponentModel.Category("MideVan")> _
      Public Property CadTrappolaDistanza() As Integer
        Get
            Return m_dtra
        End Get
        Set(ByVal value As Integer)
            m_dtra = value
        End Set
    End Property
    ''' <summary>
    ''' The key point is the start of the dotted guide drawn for the orthogonal trap types in
    ''' DisegnaTrappolaPunto.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CadTrappolaPuntoChiave() As G2dPunto
        Get
            Return m_trap.Opzioni.PuntoChiave
        End Get
        Set(ByVal value As G2dPunto)
            m_trap.Opzioni.PuntoChiave = value
        End Set
    End Property
    ''' <summary>
    ''' Grid origin and steps are in real units. Each change refills the buffer because
    ''' DisegnaGriglia, DisegnaMarginiGriglia and EstremiGrigliaReali read them.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
   <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CadTrappolaGrigliaOrigine() As G2dPunto
        Get
            Return m_trap.Opzioni.GriOrigine
        End Get
        Set(ByVal value As G2dPunto)
            If m_trap.Opzioni.GriOrigine <> value Then
                m_trap.Opzioni.GriOrigine = value
                Ridisegna(True, True)
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CadTrappolaGrigliaPassoX() As Double
        Get
            Return m_trap.Opzioni.GriPassoX
        End Get
        Set(ByVal value As Double)
            If Not m_trap.Opzioni.GriPassoX = value Then
                m_trap.Opzioni.GriPassoX = value
                Ridisegna(True, True)
            End If
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CadTrappolaGrigliaPassoY() As Double
        Get
            Return m_trap.Opzioni.GriPassoY
        End Get
        Set(ByVal value As Double)
            If Not m_trap.Opzioni.GriPassoY = value Then
                m_trap.Opzioni.GriPassoY = value
                Ridisegna(True, True)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Switching nodes off releases the locked nodes in the drawing before emptying the set. The
    ''' repaint that follows does not refill the buffer.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False)> _
 <System.ComponentModel.Description("Nodi elementi attivi o disattivi.")> _
 <System.ComponentModel.Category("MideVan")> _
    Public Property CadNodiAttivi() As Boolean
        Get
            Return (m_ndel.Opzioni.Attiva)
        End Get
        Set(ByVal value As Boolean)
            If Not value = m_ndel.Opzioni.Attiva Then
                m_ndel.Opzioni.Attiva = value
                If Not value Then
                    m_cad.NodiSblocca(m_ndel)
                    m_ndel.Svuota()
                End If
                Ridisegna(False, True)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Converted to real units by CadNodiBlocca at each call, like the trap distance.
    ''' </summary>
    <System.ComponentModel.DefaultValue(10)> _
     <System.ComponentModel.Description("Distanza di attivazione dei nodi degli elementi (in pixel).")> _
     <System.ComponentModel.Category("MideVan")> _
     Public Property CadNodiDistanza() As Integer
        Get
            Return m_dnel
        End Get
        Set(ByVal value As Integer)
            m_dnel = value
        End Set
    End Property
    ''' <summary>
    ''' The limits are drawn in DisegnaTutto over the buffer, so a repaint without a refill is
    ''' enough.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False)> _
   <System.ComponentModel.Description("Stabilisce se disegnare automaticamente i limiti del disegno.")> _
   <System.ComponentModel.Category("MideVan")> _
    Public Property CadDisegnaLimiti() As Boolean
        Get
            Return m_dld
        End Get
        Set(ByVal value As Boolean)
            m_dld = value
            Ridisegna(False, True)
        End Set
    End Property
    ''' <summary>
    ''' Read by OnMouseUp. When set, releasing a pan or zoom drag refills the buffer and repaints.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> _
     <System.ComponentModel.Description("Stabilisce se disegnare soltanto i limiti durante una modifica della vista (traslazione o zoom).")> _
   <System.ComponentModel.Category("MideVan")> _
    Public Property CadSoloLimitiTZ() As Boolean
        Get
            Return m_dsltz
        End Get
        Set(ByVal value As Boolean)
            m_dsltz = value
        End Set
    End Property
    ''' <summary>
    ''' When set, RiempiBuffer gives the view the visible sheet area (CadAreaDisegnoFoglio) as its
    ''' frame before each draw.
    ''' </summary>
    <System.ComponentModel.DefaultValue(False)> _
     <System.ComponentModel.Description("Stabilisce se considerare soltanto gli elementi visibili durante il disegno.")> _
  <System.ComponentModel.Category("MideVan")> _
    Public Property CadSoloElementiVisibili() As Boolean
        Get
            Return m_cad_vis.Opzioni.UsaCornice
        End Get
        Set(ByVal value As Boolean)
            m_cad_vis.Opzioni.UsaCornice = value
        End Set
    End Property
    ''' <summary>
    ''' The margin sizes change both the drawing area and what is painted into the buffer, so each
    ''' change refills it. The setters skip all work when the value is unchanged.
    ''' </summary>
    <System.ComponentModel.DefaultValue(10)> _
    <System.ComponentModel.Description("Dimensioni dei margini (in pixel).")> _
      <System.ComponentModel.Category("MideVan")> _
      Public Property CadMarginiPixel() As Integer
        Get
            Return m_marp
        End Get
        Set(ByVal value As Integer)
            If Not m_marp = value Then
                m_marp = value
                Ridisegna(True, False)
            End If
        End Set
    End Property
    <System.ComponentModel.Category("MideVan")> _
    <System.ComponentModel.DefaultValue(5)> _
    <System.ComponentModel.Description("Margini ulteriori per il disegno ottimizzato (in pixel).")> _
    Public Property CadMarginiDisegnoPixel() As Integer
        Get
            Return m_mpdp
        End Get
        Set(ByVal value As Integer)
            If Not m_mpdp = value Then
                m_mpdp = value
                Ridisegna(True, False)
            End If
        End Set
    End Property
    ''' <summary>
    ''' DisegnaMarginiRighello draws nothing when this is below 6. The font for ruler and grid
    ''' labels is never smaller than 6 pixels.
    ''' </summary>
    <System.ComponentModel.DefaultValue(8)> _
       <System.ComponentModel.Description("Dimensione per il testo dei margini (in pixel).")> _
       <System.ComponentModel.Category("MideVan")> _
       Public Property CadMarginiTestoPixel() As Integer
        Get
            Return m_marat
        End Get
        Set(ByVal value As Integer)
            If Not m_marat = value Then
                m_marat = value
                Ridisegna(True, False)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Used as the margin fill in the Colore, Righello and Griglia modes. The property has no
    ''' DefaultValue attribute, so the Reset and ShouldSerialize pair below keeps LemonChiffon as
    ''' the designer default.
    ''' </summary>
    <System.ComponentModel.Description("Colore dedicato per lo sfondo dei margini.")> _
       <System.ComponentModel.Category("MideVan")> _
    Public Property CadMarginiColoreSfondo() As Color
        Get
            Return m_marcs
        End Get
        Set(ByVal value As Color)
            If Not m_marcs.Equals(value) Then
                m_marcs = value
                Ridisegna(True, False)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Restores the constructor's colour and refills the buffer, as the designer's Reset convention
    ''' expects.
    ''' </summary>
    Friend Overloads Sub ResetCadMarginiColoreSfondo()
        m_marcs = Color.LemonChiffon
        Ridisegna(True, False)
    End Sub
    Friend Overloads Function ShouldSerializeCadMarginiColoreSfondo() As Boolean
        Return Not m_marcs.Equals(Color.LemonChiffon)
    End Function
    ''' <summary>
    ''' Colour of the ruler ticks and labels in DisegnaRighelloX and DisegnaRighelloY.
    ''' </summary>
    <System.ComponentModel.Description("Colore dedicato per il testo dei margini.")> _
   <System.ComponentModel.Category("MideVan")> _
    Public Property CadMarginiColoreTesto() As Color
        Get
            Return m_marct
        End Get
        Set(ByVal value As Color)
            If Not m_marct.Equals(value) Then
                m_marct = value
                Ridisegna(True, False)
            End If
        End Set
    End Property
    Friend Overloads Sub ResetCadMarginiColoreTesto()
        m_marct = Color.Black
        Ridisegna(True, False)
    End Sub
    Friend Overloads Function ShouldSerializeCadMarginiColoreTesto() As Boolean
        Return Not m_marct.Equals(Color.Black)
    End Function
    ''' <summary>
    ''' Setting false triggers one refill and refresh. Setting true also calls Ridisegna, but it
    ''' returns at once. BeginInit and EndInit use this to batch the designer's property
    ''' assignments.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CadSospendiDisegno() As Boolean
        Get
            Return m_sr
        End Get
        Set(ByVal value As Boolean)
            m_sr = value
            Ridisegna(True, True)
        End Set
    End Property
    ''' <summary>
    ''' Scale of the drawing itself, unlike CadZoom, which is the scale of the current view.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
        <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property CadScala() As Double
        Get
            Return m_cad.Scala
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property CadZoom() As Double
        Get
            Return m_cad_vis.Scala
        End Get
    End Property
    ''' <summary>
    ''' The getter reads the drawing's colour. The setter goes through BackColor, so
    ''' OnBackColorChanged copies the colour into the drawing and refills the buffer.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
       <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property CadColoreSfondo() As Color
        Get
            Return m_cad.ColoreSfondo
        End Get
        Set(ByVal value As Color)
            Me.BackColor = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
     <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property CadStili() As ICadStili Implements ICadDisegno.Stili
        Get
            Return m_cad.Stili
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
   <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property CadLivelli() As ICadLivelli Implements ICadDisegno.Livelli
        Get
            Return m_cad.Livelli
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
       <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property CadVuoto() As Boolean
        Get
            Return m_cad.Vuoto
        End Get
    End Property
    ''' <summary>
    ''' A clone is returned, so callers cannot move or rescale the control's view except through the
    ''' CadVista methods.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
       <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property CadVista() As CadVista
        Get
            Return m_cad_vis.Clone
        End Get
    End Property
    Public Function CadTrappolaTipoAttivo(ByVal tipo As CadTipoTrappola) As Boolean
        Return m_trap.Opzioni.TipoAttivo(tipo)
    End Function
    ''' <summary>
    ''' Only a real change repaints. The trap points are left as they are until the next pointer
    ''' move recomputes them.
    ''' </summary>
    Public Sub CadTrappolaAttivaTipo(ByVal tipo As CadTipoTrappola, ByVal att As Boolean)
        If Not m_trap.Opzioni.TipoAttivo(tipo) = att Then
            m_trap.Opzioni.AttivaTipo(tipo, att)
            Ridisegna(True, True)
        End If
    End Sub
    ''' <summary>
    ''' Repaints unconditionally, even when every type already had the requested state.
    ''' </summary>
    Public Sub CadTrappolaAttivaTutti(ByVal att As Boolean)
        m_trap.Opzioni.AttivaTutti(att)
        Ridisegna(True, True)
    End Sub
    ''' <summary>
    ''' Construction geometry is in real units. DisegnaCostruzioni draws it whenever one of the Cos
    ''' trap types is active. Each overload refills the buffer.
    ''' </summary>
    Public Sub CadTrappolaCostruzioniAggiungi(ByVal s As G2dSegmento)
        m_trap.Costruzioni.AggiungiCosSegmento(s)
        Ridisegna(True, True)
    End Sub
    Public Sub CadTrappolaCostruzioniAggiungi(ByVal r As G2dRetta)
        m_trap.Costruzioni.AggiungiCosRetta(r)
        Ridisegna(True, True)
    End Sub
    Public Sub CadTrappolaCostruzioniAggiungi(ByVal r As G2dRaggio)
        m_trap.Costruzioni.AggiungiCosRaggio(r)
        Ridisegna(True, True)
    End Sub
    Public Sub CadTrappolaCostruzioniAggiungi(ByVal r As G2dPolilinea)
        m_trap.Costruzioni.AggiungiCosPolilinea(r)
        Ridisegna(True, True)
    End Sub
    Public Sub CadTrappolaCostruzioniSvuota()
        m_trap.Costruzioni.Svuota()
        Ridisegna(True, True)
    End Sub
#End Region

#Region "Disegno"

    ' Impostazione del disegno
    Public Sub CadImpostaDisegno(ByVal cad As CadDisegno, ByVal rv As Boolean)
        ' The WithEvents fields are reassigned so the style and level handlers follow the new
        ' drawing's tables. The back colour is taken from the drawing; OnBackColorChanged then
        ' finds the colours equal and writes nothing back. With rv set, the view is fitted to the
        ' whole control, passing corners bottom-left (0, Height) and top-right (Width, 0). Trap
        ' and node contents are left untouched.
        m_cad = cad
        m_cad_vis.Disegno = cad
        m_cad_ts = m_cad.Stili
        m_cad_liv = m_cad.Livelli
        Me.BackColor = m_cad.ColoreSfondo
        If rv Then
            ScalaOttimizza(0, Height, Width, 0)
        End If
        Ridisegna(True, False)
    End Sub
    ''' <summary>
    ''' The scale is changed on the drawing, not on the view. The buffer is then refilled and the
    ''' control invalidated.
    ''' </summary>
    Public Sub CadImpostaScala(ByVal s As Double, Optional ByVal x0r As Double = 0.0, Optional ByVal y0r As Double = 0.0)
        m_cad.ImpostaScala(s, x0r, y0r)
        Ridisegna(True, False)
    End Sub
    Public Sub CadImpostaScala(ByVal umreali As Cad.DimensioniReali, ByVal rs As Cad.RapportoScala)
        m_cad.ImpostaScala(umreali, rs)
        Ridisegna(True, False)
    End Sub

    ' Aggiunta di elementi
    Public Sub AggiungiArco(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiArco
        m_cad.AggiungiArco(p0, p1, p2, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiArco(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal p2 As G2dPunto, ByVal info As String, ByVal col As Color, ByVal isttr As Integer) Implements ICadBlocco.AggiungiArco
        m_cad.AggiungiArco(p0, p1, p2, info, col, isttr)
        Ridisegna(True, False)
    End Sub
    Public Sub CadAggiungiCerchio(ByVal c As G2dPunto, ByVal d As Double, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiCerchio
        m_cad.AggiungiCerchio(c, d, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub CadAggiungiCerchio(ByVal c As G2dPunto, ByVal d As Double, ByVal info As String, ByVal col As Color, ByVal isttr As Integer, ByVal istre As Integer) Implements ICadBlocco.AggiungiCerchio
        m_cad.AggiungiCerchio(c, d, info, col, isttr, istre)
        Ridisegna(True, False)
    End Sub
    Public Sub CadAggiungiPoligono(ByVal pol As G2dPoligono, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiPoligono
        m_cad.AggiungiPoligono(pol, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub CadAggiungiPoligono(ByVal pol As G2dPoligono, ByVal info As String, ByVal col As Color, ByVal isttr As Integer, ByVal istre As Integer) Implements ICadBlocco.AggiungiPoligono
        m_cad.AggiungiPoligono(pol, info, col, isttr, istre)
        Ridisegna(True, False)
    End Sub
    Public Sub CadAggiungiPolilinea(ByVal pol As G2dPolilinea, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiPolilinea
        m_cad.AggiungiPolilinea(pol, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub CadAggiungiPolilinea(ByVal pol As G2dPolilinea, ByVal info As String, ByVal col As Color, ByVal isttr As Integer) Implements ICadBlocco.AggiungiPolilinea
        m_cad.AggiungiPolilinea(pol, info, col, isttr)
        Ridisegna(True, False)
    End Sub
    Public Sub CadAggiungiSegmento(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiSegmento
        m_cad.AggiungiSegmento(p0, p1, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub CadAggiungiSegmento(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal info As String, ByVal col As Color, ByVal isttr As Integer) Implements ICadBlocco.AggiungiSegmento
        m_cad.AggiungiSegmento(p0, p1, info, col, isttr)
        Ridisegna(True, False)
    End Sub
    Public Sub CadAggiungiRetta(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiRetta
        m_cad.AggiungiRetta(pr, vr, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub CadAggiungiRetta(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByVal info As String, ByVal col As Color, ByVal isttr As Integer) Implements ICadBlocco.AggiungiRetta
        m_cad.AggiungiRetta(pr, vr, info, col, isttr)
        Ridisegna(True, False)
    End Sub
    Public Sub CadAggiungiTesto(ByVal p0 As G2dPunto, ByVal s As String, ByVal ang As Double, ByVal all As G2d.Allineamento, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiTesto
        m_cad.AggiungiTesto(p0, s, ang, all, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub CadAggiungiTesto(ByVal p0 As G2dPunto, ByVal s As String, ByVal ang As Double, ByVal all As G2d.Allineamento, ByVal info As String, ByVal col As Color, ByVal istte As Integer) Implements ICadBlocco.AggiungiTesto
        m_cad.AggiungiTesto(p0, s, ang, all, info, col, istte)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiCasellaTesto(ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double, ByVal txt As String, ByVal ang As Double, ByVal all As G2d.Allineamento,
        ByVal ada As Cad.MCAdattamento, ByVal marg As G2d.MarginiRett, ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiCasellaTesto
        m_cad.AggiungiCasellaTesto(p0, bas, alt, txt, ang, all, ada, marg, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiCasellaTesto(ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double, ByVal txt As String, ByVal ang As Double, ByVal all As G2d.Allineamento,
        ByVal ada As Cad.MCAdattamento, ByVal marg As G2d.MarginiRett, ByVal info As String, ByVal col As Color, ByVal istte As Integer) Implements ICadBlocco.AggiungiCasellaTesto
        m_cad.AggiungiCasellaTesto(p0, bas, alt, txt, ang, all, ada, marg, info, col, istte)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, ByVal taq As Cad.TipoQuota, ByVal all As G2d.Allineamento, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiQuota
        m_cad.AggiungiQuota(p0, p1, pt, taq, all, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, ByVal taq As Cad.TipoQuota, ByVal all As G2d.Allineamento, ByVal info As String, ByVal col As Color, ByVal istqu As Integer) Implements ICadBlocco.AggiungiQuota
        m_cad.AggiungiQuota(p0, p1, pt, taq, all, info, col, istqu)
        Ridisegna(True, False)
    End Sub
    ''' <summary>
    ''' This overload takes an explicit text and no style index, and goes to the drawing's
    ''' active-level method LivAttAggiungiQuota. The overloads with a style index call AggiungiQuota
    ''' directly.
    ''' </summary>
    Public Sub CadAggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, ByVal taq As Cad.TipoQuota, ByVal tes As String, ByVal all As G2d.Allineamento, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiQuota
        m_cad.LivAttAggiungiQuota(p0, p1, pt, taq, tes, all, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, ByVal taq As Cad.TipoQuota, ByVal tes As String, ByVal all As G2d.Allineamento, ByVal info As String, ByVal col As Color, ByVal istqu As Integer) Implements ICadBlocco.AggiungiQuota
        m_cad.AggiungiQuota(p0, p1, pt, taq, tes, all, info, col, istqu)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiQuotaConnessa
        m_cad.AggiungiQuotaConnessa(pt, pl, pq, all, ang, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal info As String, ByVal col As Color, ByVal istqu As Integer) Implements ICadBlocco.AggiungiQuotaConnessa
        m_cad.AggiungiQuotaConnessa(pt, pl, pq, all, ang, info, col, istqu)
        Ridisegna(True, False)
    End Sub
    ''' <summary>
    ''' Same split as for the dimensions: text without a style index goes to
    ''' LivAttAggiungiQuotaConnessa.
    ''' </summary>
    Public Sub CadAggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, ByVal tes As String, ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiQuotaConnessa
        m_cad.LivAttAggiungiQuotaConnessa(pt, pl, pq, tes, all, ang, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, ByVal tes As String, ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal info As String, ByVal col As Color, ByVal istqu As Integer) Implements ICadBlocco.AggiungiQuotaConnessa
        m_cad.AggiungiQuotaConnessa(pt, pl, pq, tes, all, ang, info, col, istqu)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, ByVal all As G2d.Allineamento, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiVettore
        m_cad.AggiungiVettore(p, v, daco, all, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, ByVal all As G2d.Allineamento, ByVal info As String, ByVal col As Color, ByVal istve As Integer) Implements ICadBlocco.AggiungiVettore
        m_cad.AggiungiVettore(p, v, daco, all, info, col, istve)
        Ridisegna(True, False)
    End Sub
    ''' <summary>
    ''' Same split again: text without a style index goes to LivAttAggiungiVettore.
    ''' </summary>
    Public Sub CadAggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, ByVal tes As String, ByVal all As G2d.Allineamento, Optional ByVal info As String = "", Optional ByVal col As Color = Nothing) Implements ICadBlocco.AggiungiVettore
        m_cad.LivAttAggiungiVettore(p, v, daco, tes, all, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, ByVal tes As String, ByVal all As G2d.Allineamento, ByVal info As String, ByVal col As Color, ByVal istve As Integer) Implements ICadBlocco.AggiungiVettore
        m_cad.AggiungiVettore(p, v, daco, tes, all, info, col, istve)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiScalaGraduata(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal all As G2d.Allineamento,
        ByVal ang As Double, ByVal tsg As Cad.TipoScalaGraduata, ByVal ps As Double, ByVal v0 As Double,
        ByVal v1 As Double, ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiScalaGraduata
        m_cad.AggiungiScalaGraduata(p0, p1, all, ang, tsg, ps, v0, v1, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiScalaGraduata(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal all As G2d.Allineamento,
        ByVal ang As Double, ByVal tsg As Cad.TipoScalaGraduata, ByVal ps As Double, ByVal v0 As Double,
        ByVal v1 As Double, ByVal info As String, ByVal col As Color, ByVal istsg As Integer) Implements ICadBlocco.AggiungiScalaGraduata
        m_cad.AggiungiScalaGraduata(p0, p1, all, ang, tsg, ps, v0, v1, info, col, istsg)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiGradienteTri(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiGradienteTri
        m_cad.AggiungiGradienteTri(pg, cg, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiGradienteTri(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal info As String, ByVal col As Color, ByVal istim As Integer) Implements ICadBlocco.AggiungiGradienteTri
        m_cad.AggiungiGradienteTri(pg, cg, info, col, istim)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiGradienteQuad(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiGradienteQuad
        m_cad.AggiungiGradienteQuad(pg, cg, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiGradienteQuad(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal info As String, ByVal col As Color, ByVal istim As Integer) Implements ICadBlocco.AggiungiGradienteQuad
        m_cad.AggiungiGradienteQuad(pg, cg, info, col, istim)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiMagliaTri(ByVal p() As G2dPunto, ByVal i() As Integer, ByVal ct() As Color, ByVal cv() As Double, ByVal info As String, ByVal col As Color) Implements ICadBlocco.AggiungiMagliaTri
        m_cad.AggiungiMagliaTri(p, i, ct, cv, info, col)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiMagliaTri(ByVal p() As G2dPunto, ByVal i() As Integer, ByVal ct() As Color, ByVal cv() As Double, ByVal info As String, ByVal col As Color, ByVal istim As Integer) Implements ICadBlocco.AggiungiMagliaTri
        m_cad.AggiungiMagliaTri(p, i, ct, cv, info, col, istim)
        Ridisegna(True, False)
    End Sub
    ''' <summary>
    ''' Adds a whole block, with the same refill as the single-element adds.
    ''' </summary>
    Public Sub AggiungiBlocco(ByVal blc As CadBlocco)
        m_cad.AggiungiBlocco(blc)
        Ridisegna(True, False)
    End Sub
    Public Sub AggiungiElemento(ByVal ele As CadElemento) Implements ICadBlocco.AggiungiElemento
        m_cad.AggiungiElemento(ele)
        Ridisegna(True, False)
    End Sub

    ' Svuotamento del disegno
    Public Sub CadSvuotaLivelloAttivo() Implements ICadDisegno.SvuotaLivelloAttivo
        ' Nothing happens when the active level is empty. Otherwise the trap, the projection
        ' points and the locked nodes are cleared before the level, so none of them refers to
        ' removed elements.
        If m_cad.LivAttEleNumero() > 0 Then
            m_trap.Svuota()
            EliminaPuntiProiezione()
            m_cad.NodiSblocca(m_ndel)
            m_ndel.Svuota()
            m_cad.SvuotaLivelloAttivo()
            Ridisegna(True, False)
        End If
    End Sub
    Public Sub SvuotaLivelli() Implements ICadDisegno.SvuotaLivelli
        ' Clears the trap, the projection points and the node set, then every level, with one
        ' refill afterwards. This runs whatever the element count.
        m_trap.Svuota()
        EliminaPuntiProiezione()
        m_ndel.Svuota()
        m_cad.SvuotaLivelli()
        Ridisegna(True, False)
    End Sub
    Public Sub CadSvuotaLivelliEStili() Implements ICadDisegno.SvuotaLivelliEStili
        ' When drawing is not already suspended, m_sr is set for the duration. Any Ridisegna
        ' reached while the drawing is emptied, such as from the style and level handlers at the
        ' end, then returns at once, and one refill follows. When already suspended, the flag
        ' stays set and no repaint happens.
        If m_sr Then
            m_trap.Svuota()
            EliminaPuntiProiezione()
            m_ndel.Svuota()
            m_cad.SvuotaLivelliEStili()
        Else
            m_sr = True
            m_trap.Svuota()
            EliminaPuntiProiezione()
            m_ndel.Svuota()
            m_cad.SvuotaLivelliEStili()
            m_sr = False
            Ridisegna(True, False)
        End If
    End Sub
    Public Sub CadSvuotaTutto(Optional ByVal soloele As Boolean = False) Implements ICadDisegno.SvuotaTutto
        ' Same suspend-then-refill pattern as CadSvuotaLivelliEStili. soloele is passed on to the
        ' drawing unchanged.
        If m_sr Then
            m_trap.Svuota()
            EliminaPuntiProiezione()
            m_ndel.Svuota()
            m_cad.SvuotaTutto(soloele)
        Else
            m_sr = True
            m_trap.Svuota()
            EliminaPuntiProiezione()
            m_ndel.Svuota()
            m_cad.SvuotaTutto(soloele)
            m_sr = False
            Ridisegna(True, False)
        End If
    End Sub

    ' Operazioni sul livello attivo
    Public Sub CadTrasforma(ByVal tr As G2dTrasf)
        ' The trap and projection points hold real coordinates of the old geometry, and the nodes
        ' refer into it. All of them are cleared before the active level is transformed.
        m_trap.Svuota()
        EliminaPuntiProiezione()
        m_cad.NodiSblocca(m_ndel)
        m_ndel.Svuota()
        m_cad.LivAttTrasforma(tr)
        Ridisegna(True, False)
    End Sub
    Public Sub CadDuplica(ByVal tr As G2dTrasf)
        ' Duplication leaves the trap untouched; only the locked nodes are released first.
        m_cad.NodiSblocca(m_ndel)
        m_ndel.Svuota()
        m_cad.LivAttDuplica(tr)
        Ridisegna(True, False)
    End Sub
    Public Sub CadColore(ByVal col As Color)
        ' This method and the style and alignment methods after it act on the active level through
        ' the drawing's LivAtt methods, then refill the buffer.
        m_cad.LivAttColore(col)
        Ridisegna(True, False)
    End Sub
    Public Sub CadStileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer)
        m_cad.LivAttStileAssegna(ts, i)
        Ridisegna(True, False)
    End Sub
    Public Sub CadAllineamento(ByVal al As G2d.Allineamento)
        m_cad.LivAttAllineamento(al)
        Ridisegna(True, False)
    End Sub
    Public Sub CadAllineamento(ByVal ao As G2d.AllinOriz)
        m_cad.LivAttAllineamento(ao)
        Ridisegna(True, False)
    End Sub
    Public Sub CadAllineamento(ByVal av As G2d.AllinVert)
        m_cad.LivAttAllineamento(av)
        Ridisegna(True, False)
    End Sub

    ' Limiti ed estremi del disegno
    Public Function CadLimiti() As G2dRett
        ' The drawing receives the buffer's designer m_bgdis for this computation. The same holds
        ' for the extreme-point and arrangement methods below.
        Return m_cad.Limiti(m_bgdis)
    End Function
    Public Function CadLimitiFoglio(ByVal st As String, ByVal ug As Boolean) As G2dRett
        Return m_cad.EleLimitiFoglio(m_bgdis, st, ug)
    End Function
    Public Function CadLimitiReale(ByVal st As String, ByVal ug As Boolean) As G2dRett
        Return m_cad.EleLimitiReale(m_bgdis, st, ug)
    End Function
    Public Sub CadEstremiFoglio(ByVal dir As G2dVettore, ByVal st As String, ByVal ug As Boolean, ByRef est0 As G2dPunto, ByRef est1 As G2dPunto)
        m_cad.EleEstremiFoglio(m_bgdis, dir, st, ug, est0, est1)
    End Sub
    Public Sub CadEstremiReale(ByVal dir As G2dVettore, ByVal st As String, ByVal ug As Boolean, ByRef est0 As G2dPunto, ByRef est1 As G2dPunto)
        m_cad.EleEstremiReale(m_bgdis, dir, st, ug, est0, est1)
    End Sub
    Public Function CadDisponiElementi(ByVal s() As String, ByVal ug As Boolean, ByVal iliv As Integer, ByVal dir As G2dVettore, ByVal ddir As Double) As G2dVettore()
        ' Returns the vectors produced by EleDisponi. The buffer is refilled before returning so
        ' the moved elements show.
        Dim v() As G2dVettore = m_cad.EleDisponi(m_bgdis, s, ug, iliv, dir, ddir)
        Ridisegna(True, False)
        Return v
    End Function
    Public Function CadAllineaElementi(ByVal s() As String, ByVal ug As Boolean, ByVal iliv As Integer, ByVal pun As G2dPunto, ByVal dir As G2dVettore, ByVal ddir As Double) As G2dVettore()
        Dim v() As G2dVettore = m_cad.EleAllinea(m_bgdis, s, ug, iliv, pun, dir, ddir)
        Ridisegna(True, False)
        Return v
    End Function

#End Region

#Region "Form - proprieta'"

    ' Restituisce o imposta la modalità di gestione dei margini
    <System.ComponentModel.Description("Modalità di gestione dei margini.")> _
       <System.ComponentModel.Category("MideVan")> _
       Public Property CadModoMargini() As ModoMargini
        Get
            ' Changing the mode refills the buffer, because margins are painted into it and change
            ' the drawing area.
            Return m_ma
        End Get
        Set(ByVal value As ModoMargini)
            If Not m_ma = value Then
                m_ma = value
                Ridisegna(True, False)
            End If
        End Set
    End Property
    Friend Overloads Sub ResetCadModoMargini()
        ' Goes through the property, so it repaints only when the mode was not already Nessuno.
        CadModoMargini = ModoMargini.Nessuno
    End Sub
    Friend Overloads Function ShouldSerializeCadModoMargini() As Boolean
        Return Not m_ma = ModoMargini.Nessuno
    End Function

    ' Restituisce l'area disponibile per il disegno
    Public Overloads Function CadAreaDisegnoForm() As Rectangle
        ' Public callers always get the area reduced by the extra margin m_mpdp and, when margins
        ' are shown, by m_marp.
        Return CadAreaDisegnoForm(True, True)
    End Function
    Private Overloads Function CadAreaDisegnoForm(ByVal cmarp As Boolean, ByVal cmpdp As Boolean) As Rectangle
        ' The client rectangle shrinks by m on every side. For example, a 400 by 300 client with
        ' m_mpdp 5, margins shown and m_marp 10 gives m = 15 and the rectangle (15, 15, 370, 270).
        ' When 2m reaches either side, the result is a 1 by 1 rectangle at the centre, e.g. (10,
        ' 10, 1, 1) for a 20 by 20 client, so callers never get a negative size.
        Dim a As Rectangle = ClientRectangle
        Dim m As Integer = 0
        If cmpdp Then
            m = m + m_mpdp
        End If
        If cmarp AndAlso Not m_ma = ModoMargini.Nessuno Then
            m = m + m_marp
        End If
        If 2 * m < a.Width AndAlso 2 * m < a.Height Then
            a.X = a.X + m
            a.Y = a.Y + m
            a.Width = a.Width - 2 * m
            a.Height = a.Height - 2 * m
        Else
            a.X = a.X + a.Width \ 2
            a.Y = a.Y + a.Height \ 2
            a.Width = 1
            a.Height = 1
        End If
        Return a
    End Function
    Public Function CadAreaDisegnoDisegnatore() As G2dRett
        ' The corners are the top-left and bottom-right pixels of the drawing area. The rectangle
        ' pairs p0's x with p1's y and p1's x with p0's y, so the left edge goes with the y of the
        ' bottom row. The sheet and real versions below do the same.
        Dim a As Rectangle = CadAreaDisegnoForm()
        Dim p0 As G2dPunto = CadPuntoDisegnatoreDaForm(a.X, a.Y)
        Dim p1 As G2dPunto = CadPuntoDisegnatoreDaForm(a.X + a.Width, a.Y + a.Height)
        Dim ra As New G2dRett(p0.x, p1.y, p1.x, p0.y)
        Return ra
    End Function
    Public Function CadAreaDisegnoFoglio() As G2dRett
        Dim a As Rectangle = CadAreaDisegnoForm()
        Dim p0 As G2dPunto = CadPuntoFoglioDaForm(a.X, a.Y)
        Dim p1 As G2dPunto = CadPuntoFoglioDaForm(a.X + a.Width, a.Y + a.Height)
        Dim ra As New G2dRett(p0.x, p1.y, p1.x, p0.y)
        Return ra
    End Function
    Public Function CadAreaDisegnoReale() As G2dRett
        Dim a As Rectangle = CadAreaDisegnoForm()
        Dim p0 As G2dPunto = CadPuntoRealeDaForm(a.X, a.Y)
        Dim p1 As G2dPunto = CadPuntoRealeDaForm(a.X + a.Width, a.Y + a.Height)
        Dim ra As New G2dRett(p0.x, p1.y, p1.x, p0.y)
        Return ra
    End Function

    ' Conversione tra proprieta' della Form e proprieta' del disegnatore
    Public Function CadPuntoFormDaFoglio(ByVal pxf As Double, ByVal pyf As Double) As Point
        ' Sheet millimetres go to designer millimetres through the view, then to pixels by
        ' DPI/25.4, then through the designer's pixel transform. At 96 DPI, a designer point 25.4
        ' mm from the origin lands 96 pixels away before that transform.
        Dim a As New G2dPunto(pxf, pyf)
        a = m_cad_vis.PuntoDisegnatoreDaFoglio(a)
        Dim p As Point = New Point(Convert.ToInt32(a.x * m_bg.Graphics.DpiX / 25.4F),
        Convert.ToInt32(a.y * m_bg.Graphics.DpiY / 25.4F))
        Return m_bgdis.TrasformaInGCPix(p)
    End Function
    Public Function CadLunghezzaFormDaFoglio(ByVal df As Double) As Integer
        ' Lengths use the mean of horizontal and vertical DPI, so non-square pixels give an
        ' averaged value. The result is rounded to whole pixels.
        Dim d As Double = m_cad_vis.LunghezzaDisegnatoreDaFoglio(df)
        Return Convert.ToInt32(d * (0.5F * (m_bg.Graphics.DpiX + m_bg.Graphics.DpiY)) / 25.4F)
    End Function
    Public Function CadPuntoFormDaReale(ByVal pxr As Double, ByVal pyr As Double) As Point
        ' Same chain as CadPuntoFormDaFoglio, except that Converti.Punto does the rounding to
        ' pixels.
        Dim a As New G2dPunto(pxr, pyr)
        a = m_cad_vis.PuntoDisegnatoreDaReale(a)
        Dim px As Double, py As Double
        px = a.x * m_bg.Graphics.DpiX / 25.4F
        py = a.y * m_bg.Graphics.DpiY / 25.4F
        Dim pxd As Integer, pyd As Integer
        Converti.Punto(px, py, pxd, pyd)
        Return m_bgdis.TrasformaInGCPix(pxd, pyd)
    End Function
    Public Function CadLunghezzaFormDaReale(ByVal dr As Double) As Double
        ' Although the return type is Double, the value is rounded by Convert.ToInt32. Callers
        ' such as DisegnaGriglia therefore compare whole pixels.
        Dim d As Double = m_cad_vis.LunghezzaDisegnatoreDaReale(dr)
        Return Convert.ToInt32(d * (0.5F * (m_bg.Graphics.DpiX + m_bg.Graphics.DpiY)) / 25.4F)
    End Function
    Public Function CadPuntoDisegnatoreDaForm(ByVal px As Integer, ByVal py As Integer) As G2dPunto
        ' Inverse of the form conversions. The pixel is mapped back through the designer's
        ' transform and divided by DPI/25.4, so 96 pixels at 96 DPI give 25.4 mm.
        Dim p As Point = m_bgdis.TrasformaDaGCPix(px, py)
        Dim a As New G2dPunto(p.X * 25.4 / m_bg.Graphics.DpiX, p.Y * 25.4 / m_bg.Graphics.DpiY)
        Return a
    End Function
    Public Function CadLunghezzaDisegnatoreDaForm(ByVal d As Integer) As Double
        ' One pixel at 96 DPI is 25.4/96, about 0.265 mm.
        Return d * 25.4 / (0.5 * (m_bg.Graphics.DpiX + m_bg.Graphics.DpiY))
    End Function
    Public Function CadPuntoFoglioDaForm(ByVal px As Integer, ByVal py As Integer) As G2dPunto
        Dim a As G2dPunto = CadPuntoDisegnatoreDaForm(px, py)
        Return m_cad_vis.PuntoFoglio(a)
    End Function
    Public Function CadLunghezzaFoglioDaForm(ByVal d As Integer) As Double
        Dim a As Double = CadLunghezzaDisegnatoreDaForm(d)
        Return m_cad_vis.LunghezzaFoglio(a)
    End Function
    Public Overloads Function CadPuntoRealeDaForm(ByVal px As Integer, ByVal py As Integer) As G2dPunto
        Return CadPuntoRealeDaForm(px, py, False)
    End Function
    Public Overloads Function CadPuntoRealeDaForm(ByVal px As Integer, ByVal py As Integer, ByVal trap As Boolean) As G2dPunto
        ' With trap set and the trap active, the trap is recomputed at this pixel and its first
        ' point returned when caught; otherwise the plain conversion applies. CalcolaTrappola
        ' calls the two-argument overload, so this does not recurse.
        If trap AndAlso m_trap.Opzioni.Attiva Then
            CalcolaTrappola(px, py)
            If m_trap.Numero > 0 AndAlso m_trap.Intrappolato(0) Then
                Return m_trap.Punto(0)
            End If
        End If
        Dim a As G2dPunto = CadPuntoDisegnatoreDaForm(px, py)
        Return m_cad_vis.PuntoReale(a)
    End Function
    Public Function CadLunghezzaRealeDaForm(ByVal d As Integer) As Double
        Dim a As Double = CadLunghezzaDisegnatoreDaForm(d)
        Return m_cad_vis.LunghezzaReale(a)
    End Function

    Public Function CadPuntoRealeDaFoglio(ByVal pxf As Double, ByVal pyf As Double) As G2dPunto
        ' Conversions between sheet, real and style units are done entirely by the view, with no
        ' pixels involved.
        Dim a As New G2dPunto(pxf, pyf)
        Return m_cad_vis.PuntoRealeDaFoglio(a)
    End Function
    Public Function LunghezzaRealeDaFoglio(ByVal df As Double) As Double Implements ICadDisegno.LunghezzaRealeDaFoglio
        Return m_cad_vis.LunghezzaRealeDaFoglio(df)
    End Function
    Public Function LunghezzaRealeDaStile(ByVal ls As Double, ByVal ds As Cad.DimensioniStile) As Double Implements ICadDisegno.LunghezzaRealeDaStile
        Return m_cad_vis.LunghezzaRealeDaStile(ls, ds)
    End Function
    Public Function CadPuntoFoglioDaReale(ByVal pxr As Double, ByVal pyr As Double) As G2dPunto
        Dim a As New G2dPunto(pxr, pyr)
        Return m_cad_vis.PuntoFoglioDaReale(a)
    End Function
    Public Function LunghezzaFoglioDaReale(ByVal dr As Double) As Double Implements ICadDisegno.LunghezzaFoglioDaReale
        Return m_cad_vis.LunghezzaFoglioDaReale(dr)
    End Function
    Public Function LunghezzaFoglioDaStile(ByVal ls As Double, ByVal ds As Cad.DimensioniStile) As Double Implements ICadDisegno.LunghezzaFoglioDaStile
        Return m_cad_vis.LunghezzaFoglioDaStile(ls, ds)
    End Function


#End Region

#Region "Form - metodi"

    ' Operazioni nella vista
    Public Sub CadVistaTrasla(ByVal dx As Integer, ByVal dy As Integer)
        ' Pixels become millimetres per axis; at 96 DPI, dx 96 moves the view 25.4 mm. The y shift
        ' is subtracted because form y grows downward. A zero move on both axes does nothing,
        ' which avoids a needless refill.
        If dx <> 0 Or dy <> 0 Then
            Dim s As Double, t As Double
            s = dx * 25.4 / m_bg.Graphics.DpiX
            t = dy * 25.4 / m_bg.Graphics.DpiY
            m_cad_vis.TraslazioneX = m_cad_vis.TraslazioneX + s
            m_cad_vis.TraslazioneY = m_cad_vis.TraslazioneY - t
            Ridisegna(True, True)
        End If
    End Sub
    Public Overloads Sub CadVistaScala(ByVal s As Double)
        ' Uses the centre of the control, by integer division of its size, as the zoom point.
        CadVistaScala(Width \ 2, Height \ 2, s)
    End Sub
    Public Overloads Sub CadVistaScala(ByVal xpix As Integer, ByVal ypix As Integer, ByVal s As Double)
        ' The designer and sheet coordinates of the given pixel are both passed, with the new
        ' scale, to the view's Punto method. The wheel and the zoom drag call this with the
        ' pointer or the pressed point.
        Dim pd As G2dPunto = CadPuntoDisegnatoreDaForm(xpix, ypix)
        Dim pf As G2dPunto = CadPuntoFoglioDaForm(xpix, ypix)
        m_cad_vis.Punto(pf, pd, s)
        Ridisegna(True, True)
    End Sub
    Public Sub CadVistaCentra(ByVal s As Double)
        ' Uses the whole control as the target box, from bottom-left (0, Height) to top-right
        ' (Width, 0).
        ScalaCentra(0, Height, Width, 0, s)
        Ridisegna(True, True)
    End Sub
    Public Overloads Sub CadVistaOttimizza()
        CadVistaOttimizza(m_mpdp)
    End Sub
    Public Overloads Sub CadVistaOttimizza(ByVal margpix As Integer)
        ' The given margin is clamped to zero or more and stored in m_mpdp, so it becomes the
        ' default for later fits and for CadAreaDisegnoForm. Example: client 400 by 300, margin 5,
        ' margins shown with m_marp 10 gives 15 and the box (15, 285, 385, 15). When the margin
        ' would swallow the client, a one-pixel box at the centre is used instead, here (200, 151,
        ' 201, 150).
        m_mpdp = Math.Max(margpix, 0)
        margpix = m_mpdp
        If Not m_ma = ModoMargini.Nessuno Then margpix = margpix + m_marp
        Dim cs As Size = ClientSize
        If 2 * margpix < cs.Width AndAlso 2 * margpix < cs.Height Then
            CadVistaOttimizza(margpix, cs.Height - margpix, cs.Width - margpix, margpix)
        Else
            CadVistaOttimizza(cs.Width \ 2, cs.Height \ 2 + 1, cs.Width \ 2 + 1, cs.Height \ 2)
        End If
    End Sub
    Public Overloads Sub CadVistaOttimizza(ByVal x0pix As Integer,
    ByVal y0pix As Integer, ByVal x1pix As Integer, ByVal y1pix As Integer)
        ' The pixel corners are passed as bottom-left, then top-right.
        ScalaOttimizza(x0pix, y0pix, x1pix, y1pix)
        Ridisegna(True, True)
    End Sub
    Public Sub CadVistaFinestra(ByVal x0r As Double, ByVal y0r As Double,
    ByVal x1r As Double, ByVal y1r As Double)
        ' Uses the same margin rule as CadVistaOttimizza, but stores nothing and falls back to the
        ' full client when the margins are too large. ScalaRettangolo converts the real rectangle
        ' to sheet coordinates.
        Dim m As Integer = m_mpdp
        If Not m_ma = ModoMargini.Nessuno Then m = m + m_marp
        Dim cs As Size = ClientSize
        If 2 * m < cs.Width AndAlso 2 * m < cs.Height Then
            ScalaRettangolo(x0r, y0r, x1r, y1r, m, cs.Height - m, cs.Width - m, m)
        Else
            ScalaRettangolo(x0r, y0r, x1r, y1r, 0, cs.Height, cs.Width, 0)
        End If
        Ridisegna(True, True)
    End Sub

    ' Ricerca di informazioni
    Public Overloads Sub CadRicercaInfo(ByVal x0pix As Integer, ByVal y0pix As Integer,
    ByVal dpix As Integer, ByRef sn As String, ByRef si As String)
        ' The pixel point and the pixel tolerance are converted to sheet units before the search.
        ' The overloads differ only in which results the drawing returns through the ByRef
        ' arguments.
        Dim cr As G2dPunto = CadPuntoFoglioDaForm(x0pix, y0pix)
        Dim dr As Double = CadLunghezzaFoglioDaForm(dpix)
        m_cad.RicercaInfoDaPunto(cr, dr, m_bgdis, sn, si)
    End Sub
    Public Overloads Sub CadRicercaInfo(ByVal x0pix As Integer, ByVal y0pix As Integer,
    ByVal dpix As Integer, ByRef sn As String, ByRef si As String,
    ByRef sp As String, ByRef pif As G2dPunto)
        Dim cr As G2dPunto = CadPuntoFoglioDaForm(x0pix, y0pix)
        Dim dr As Double = CadLunghezzaFoglioDaForm(dpix)
        m_cad.RicercaInfoDaPunto(cr, dr, m_bgdis, sn, si, sp, pif)
    End Sub
    Public Overloads Sub CadRicercaInfo(ByVal x0pix As Integer, ByVal y0pix As Integer,
    ByVal dpix As Integer, ByRef sn As String, ByRef oc As Object)
        Dim cr As G2dPunto = CadPuntoFoglioDaForm(x0pix, y0pix)
        Dim dr As Double = CadLunghezzaFoglioDaForm(dpix)
        m_cad.RicercaInfoDaPunto(cr, dr, m_bgdis, sn, oc)
    End Sub
    Public Overloads Sub CadRicercaInfo(ByVal x0pix As Integer, ByVal y0pix As Integer,
    ByVal dpix As Integer, ByRef sn As String, ByRef oc As Object,
    ByRef op As Object, ByRef pif As G2dPunto)
        Dim cr As G2dPunto = CadPuntoFoglioDaForm(x0pix, y0pix)
        Dim dr As Double = CadLunghezzaFoglioDaForm(dpix)
        m_cad.RicercaInfoDaPunto(cr, dr, m_bgdis, sn, oc, op, pif)
    End Sub
    Public Overloads Function CadRicercaInfo(ByVal x0pix As Integer, ByVal y0pix As Integer, ByVal dpix As Integer,
        ByVal ip As Boolean) As Cad.InfoElemento()
        Dim cr As G2dPunto = CadPuntoFoglioDaForm(x0pix, y0pix)
        Dim dr As Double = CadLunghezzaFoglioDaForm(dpix)
        Return m_cad.RicercaInfoDaPunto(cr, dr, ip, m_bgdis)
    End Function

    ' Ricerca degli elementi - Ripulitura degli elementi selezionati
    Public Function CadSelNumero() As Integer
        ' The selection methods pass the mask Selezionato Or NodiAttivi, so they cover both flags.
        ' The CadNodiAttiva methods further down pass NodiAttivi alone.
        Return m_cad.EleNumero(Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
    End Function
    Public Function CadSelTutti() As Integer
        ' Returns the count reported by the drawing, after refilling the buffer so the new
        ' selection state shows.
        Dim n As Integer = m_cad.SelTutti(Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadSelNessuno() As Integer
        Dim n As Integer = m_cad.SelNessuno(Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadSelInverti() As Integer
        Dim n As Integer = m_cad.SelInverti(Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function

    ' Ricerca degli elementi - Creazione di selezioni di elementi
    Public Function CadSelCreaUno(ByVal x0r As Double, ByVal y0r As Double, ByVal dr As Double, ByVal mcs As Cad.MCSelezione) As Integer
        ' The real centre and radius are converted to sheet units, because the drawing's selection
        ' works on sheet coordinates together with the buffer's designer.
        Dim c As New G2dPunto(x0r, y0r)
        c = m_cad_vis.PuntoFoglioDaReale(c)
        Dim d As Double = m_cad_vis.LunghezzaFoglioDaReale(dr)
        Dim n As Integer = m_cad.SelCreaUno(c, d, mcs, m_bgdis, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadSelCreaRettangolo(ByVal x0r As Double, ByVal y0r As Double, ByVal x1r As Double, ByVal y1r As Double,
        ByVal inters As Boolean, ByVal mcs As Cad.MCSelezione) As Integer
        Dim c0 As New G2dPunto(x0r, y0r)
        c0 = m_cad_vis.PuntoFoglioDaReale(c0)
        Dim c1 As New G2dPunto(x1r, y1r)
        c1 = m_cad_vis.PuntoFoglioDaReale(c1)
        Dim n As Integer = m_cad.SelCreaRettangolo(c0, c1, inters, mcs, m_bgdis, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadSelCreaSegmento(ByVal x0r As Double, ByVal y0r As Double, ByVal x1r As Double, ByVal y1r As Double, ByVal mcs As Cad.MCSelezione) As Integer
        Dim c0 As New G2dPunto(x0r, y0r)
        c0 = m_cad_vis.PuntoFoglioDaReale(c0)
        Dim c1 As New G2dPunto(x1r, y1r)
        c1 = m_cad_vis.PuntoFoglioDaReale(c1)
        Dim n As Integer = m_cad.SelCreaSegmento(c0, c1, mcs, m_bgdis, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadSelCreaPolilinea(ByVal pol As G2dPolilinea, ByVal mcs As Cad.MCSelezione) As Integer
        ' The vertices go into a new polyline, so the caller's polyline keeps its real
        ' coordinates.
        Dim cpol As New G2dPolilinea(pol.NumVertici)
        For i As Integer = 0 To pol.NumVertici - 1
            cpol(i) = m_cad_vis.PuntoFoglioDaReale(pol(i))
        Next
        Dim n As Integer = m_cad.SelCreaPolilinea(cpol, mcs, m_bgdis, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadSelCreaDistanza(ByVal x0r As Double, ByVal y0r As Double, ByVal dr As Double, ByVal mcs As Cad.MCSelezione) As Integer
        Dim c As New G2dPunto(x0r, y0r)
        c = m_cad_vis.PuntoFoglioDaReale(c)
        Dim d As Double = m_cad_vis.LunghezzaFoglioDaReale(dr)
        Dim n As Integer = m_cad.SelCreaDistanza(c, d, mcs, m_bgdis, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadSelCreaColore(ByVal col As Color, ByVal mcs As Cad.MCSelezione) As Integer
        Dim n As Integer = m_cad.SelCreaColore(col, mcs, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadSelCreaStile(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer, ByVal mcs As Cad.MCSelezione) As Integer
        Dim n As Integer = m_cad.SelCreaStile(ts, i, mcs, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadSelCreaLivello(ByVal i As Integer, ByVal mcs As Cad.MCSelezione) As Integer
        Dim n As Integer = m_cad.SelCreaLivello(i, mcs, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadSelCreaInfoDato(ByVal obj As Object, ByVal cr As Boolean, ByVal mcs As Cad.MCSelezione) As Integer
        Dim n As Integer = m_cad.SelCreaInfoDato(obj, cr, mcs, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadSelCreaInfoStringa(ByVal st As String, ByVal ug As Boolean, ByVal mcs As Cad.MCSelezione) As Integer
        Dim n As Integer = m_cad.SelCreaInfoStringa(st, ug, mcs, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function

    ' Ricerca degli elementi - Operazioni sugli elementi selezionati
    Public Sub CadSelEleElimina()
        ' Acts on every element carrying the selection mask, then refills the buffer.
        m_cad.EleElimina(Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
    End Sub
    Public Sub CadSelEleTrasforma(ByVal tr As G2dTrasf)
        m_cad.EleTrasforma(tr, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
    End Sub
    Public Sub CadSelEleDuplica(ByVal tr As G2dTrasf, ByVal ms As Boolean)
        ' ms is passed on to EleDuplica with the same selection mask.
        m_cad.EleDuplica(tr, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi, ms)
        Ridisegna(True, False)
    End Sub
    Public Sub CadSelEleColore(ByVal col As Color)
        m_cad.EleColore(col, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
    End Sub
    Public Sub CadSelEleStileAssegna(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer)
        m_cad.EleStileAssegna(ts, i, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
    End Sub
    Public Sub CadSelEleAllineamento(ByVal al As G2d.Allineamento)
        m_cad.EleAllineamento(al, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
    End Sub
    Public Sub CadSelEleAllineamento(ByVal ao As G2d.AllinOriz)
        m_cad.EleAllineamento(ao, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
    End Sub
    Public Sub CadSelEleAllineamento(ByVal av As G2d.AllinVert)
        m_cad.EleAllineamento(av, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
    End Sub
    Public Sub CadSelEleLivello(ByVal i As Integer)
        m_cad.EleLivello(i, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
    End Sub
    Public Sub CadSelEleLivello(ByVal nome As String)
        m_cad.EleLivello(nome, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
    End Sub
    Public Sub CadSelEleDisegna(ByVal tr As G2dTrasf)
        ' Draws the selection, moved by tr, straight onto the screen through CreateGraphics rather
        ' than into the buffer. The next paint, which renders only the buffer, removes it.
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaSelezione(disp, tr, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
        og.Dispose()
    End Sub

    ' Ricerca dei nodi degli elementi
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property CadNodiBloccati() As Integer
        Get
            Return m_ndel.NumeroNodi
        End Get
    End Property
    Public Function CadNodiBlocca(ByVal pr As G2dPunto) As G2dPunto
        ' The node distance is recomputed from m_dnel pixels at the current zoom before locking.
        ' The first locked node is returned, or pr itself when no node is within reach.
        m_ndel.Opzioni.DistanzaPunto = CadLunghezzaRealeDaForm(m_dnel)
        m_cad.NodiBlocca(m_ndel, pr)
        If m_ndel.NumeroNodi > 0 Then
            Return m_ndel.Nodo(0)
        Else
            Return pr
        End If
    End Function
    Public Sub CadNodiSblocca()
        m_cad.NodiSblocca(m_ndel)
        m_ndel.Svuota()
        Ridisegna(True, False)
    End Sub
    Public Sub CadNodiBloccatiSposta(ByVal pr As G2dPunto)
        ' Moves the locked nodes to pr in the drawing and refills the buffer.
        m_cad.NodiSposta(m_ndel, pr)
        Ridisegna(True, False)
    End Sub
    Public Sub CadNodiBloccatiDisegna(ByVal pr As G2dPunto)
        ' Screen-only drawing, like CadSelEleDisegna, that the next paint removes.
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaNodi(disp, m_ndel, pr)
        og.Dispose()
    End Sub

    Public Function CadNodiAttivati() As Integer
        Return m_cad.EleNumero(Cad.EleStato.NodiAttivi)
    End Function
    Public Function CadNodiAttivaTutti() As Integer
        Dim n As Integer = m_cad.SelTutti(Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadNodiAttivaNessuno() As Integer
        Dim n As Integer = m_cad.SelNessuno(Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function

    ' Ricerca dei nodi degli elementi - Attivazione dei nodi degli elementi
    Public Function CadNodiAttivaUno(ByVal x0r As Double, ByVal y0r As Double, ByVal dr As Double, ByVal mcs As Cad.MCSelezione) As Integer
        ' Same conversions as CadSelCreaUno, with the NodiAttivi mask only. The other
        ' CadNodiAttiva methods mirror their selection counterparts in the same way.
        Dim c As New G2dPunto(x0r, y0r)
        c = m_cad_vis.PuntoFoglioDaReale(c)
        Dim d As Double = m_cad_vis.LunghezzaFoglioDaReale(dr)
        Dim n As Integer = m_cad.SelCreaUno(c, d, mcs, m_bgdis, Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadNodiAttivaRettangolo(ByVal x0r As Double, ByVal y0r As Double, ByVal x1r As Double, ByVal y1r As Double,
        ByVal inters As Boolean, ByVal mcs As Cad.MCSelezione) As Integer
        Dim c0 As New G2dPunto(x0r, y0r)
        c0 = m_cad_vis.PuntoFoglioDaReale(c0)
        Dim c1 As New G2dPunto(x1r, y1r)
        c1 = m_cad_vis.PuntoFoglioDaReale(c1)
        Dim n As Integer = m_cad.SelCreaRettangolo(c0, c1, inters, mcs, m_bgdis, Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadNodiAttivaSegmento(ByVal x0r As Double, ByVal y0r As Double, ByVal x1r As Double, ByVal y1r As Double, ByVal mcs As Cad.MCSelezione) As Integer
        Dim c0 As New G2dPunto(x0r, y0r)
        c0 = m_cad_vis.PuntoFoglioDaReale(c0)
        Dim c1 As New G2dPunto(x1r, y1r)
        c1 = m_cad_vis.PuntoFoglioDaReale(c1)
        Dim n As Integer = m_cad.SelCreaSegmento(c0, c1, mcs, m_bgdis, Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadNodiAttivaPolilinea(ByVal pol As G2dPolilinea, ByVal mcs As Cad.MCSelezione) As Integer
        Dim cpol As New G2dPolilinea(pol.NumVertici)
        For i As Integer = 0 To pol.NumVertici - 1
            cpol(i) = m_cad_vis.PuntoFoglioDaReale(pol(i))
        Next
        Dim n As Integer = m_cad.SelCreaPolilinea(cpol, mcs, m_bgdis, Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadNodiAttivaDistanza(ByVal x0r As Double, ByVal y0r As Double, ByVal dr As Double, ByVal mcs As Cad.MCSelezione) As Integer
        Dim c As New G2dPunto(x0r, y0r)
        c = m_cad_vis.PuntoFoglioDaReale(c)
        Dim d As Double = m_cad_vis.LunghezzaFoglioDaReale(dr)
        Dim n As Integer = m_cad.SelCreaDistanza(c, d, mcs, m_bgdis, Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadNodiAttivaColore(ByVal col As Color, ByVal mcs As Cad.MCSelezione) As Integer
        Dim n As Integer = m_cad.SelCreaColore(col, mcs, Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadNodiAttivaStile(ByVal ts As CadStile.TipologiaStile, ByVal i As Integer, ByVal mcs As Cad.MCSelezione) As Integer
        Dim n As Integer = m_cad.SelCreaStile(ts, i, mcs, Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadNodiAttivaLivello(ByVal i As Integer, ByVal mcs As Cad.MCSelezione) As Integer
        Dim n As Integer = m_cad.SelCreaLivello(i, mcs, Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadNodiAttivaInfoDato(ByVal obj As Object, ByVal cr As Boolean, ByVal mcs As Cad.MCSelezione) As Integer
        Dim n As Integer = m_cad.SelCreaInfoDato(obj, cr, mcs, Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function
    Public Function CadNodiAttivaInfoStringa(ByVal st As String, ByVal ug As Boolean, ByVal mcs As Cad.MCSelezione) As Integer
        Dim n As Integer = m_cad.SelCreaInfoStringa(st, ug, mcs, Cad.EleStato.NodiAttivi)
        Ridisegna(True, False)
        Return n
    End Function

    ' Disegni reversibili per la form
    Public Sub CadFormLineaReversibile(ByVal p0 As Point, ByVal p1 As Point)
        ' ControlPaint works in screen coordinates. Drawing the same reversible line again
        ' restores the pixels, so callers erase it by repeating the call.
        p0 = PointToScreen(p0)
        p1 = PointToScreen(p1)
        ControlPaint.DrawReversibleLine(p0, p1, Me.BackColor)
    End Sub
    Public Sub CadFormRettangoloReversibile(ByVal p0 As Point, ByVal p1 As Point, ByVal style As FrameStyle)
        ' Corners may come in any order; the Min and Abs calls normalise them. For example, (50,
        ' 40) and (10, 70) give left 10, top 40, width 40 and height 30.
        p0 = PointToScreen(p0)
        p1 = PointToScreen(p1)
        Dim l As Integer = Math.Min(p0.X, p1.X)
        Dim t As Integer = Math.Min(p0.Y, p1.Y)
        Dim w As Integer = Math.Abs(p1.X - p0.X)
        Dim h As Integer = Math.Abs(p1.Y - p0.Y)
        Dim rf As New Rectangle(l, t, w, h)
        ControlPaint.DrawReversibleFrame(rf, Me.BackColor, style)
    End Sub

    ' Disegni in modalità GDI+ per la form
    Public Sub CadFormLinea(ByVal p0 As Point, ByVal p1 As Point, ByVal pn As Pen)
        ' Drawn straight onto the screen and removed by the next paint. A pen matching the
        ' drawing's background gets each RGB channel bitwise inverted (200 becomes 55) so the line
        ' stays visible. The change is made on the caller's pen object.
        Dim og As Graphics = CreateGraphics()
        If pn.Color.ToArgb = m_cad.ColoreSfondo.ToArgb Then
            pn.Color = Color.FromArgb(pn.Color.A, Not pn.Color.R, Not pn.Color.G, Not pn.Color.B)
        End If
        og.DrawLine(pn, p0, p1)
        og.Dispose()
    End Sub
    Public Sub CadFormPoliLinea(ByVal pl() As Point, ByVal pn As Pen)
        Dim og As Graphics = CreateGraphics()
        If pn.Color.ToArgb = m_cad.ColoreSfondo.ToArgb Then
            pn.Color = Color.FromArgb(pn.Color.A, Not pn.Color.R, Not pn.Color.G, Not pn.Color.B)
        End If
        og.DrawLines(pn, pl)
        og.Dispose()
    End Sub
    Public Sub CadFormRettangolo(ByVal p0 As Point, ByVal p1 As Point, ByVal pl As Pen)
        ' The corners are normalised as in the reversible rectangle, and a pen in the background
        ' colour is inverted the same way.
        Dim l As Integer = Math.Min(p0.X, p1.X)
        Dim t As Integer = Math.Min(p0.Y, p1.Y)
        Dim w As Integer = Math.Abs(p1.X - p0.X)
        Dim h As Integer = Math.Abs(p1.Y - p0.Y)
        Dim og As Graphics = CreateGraphics()
        If pl.Color.ToArgb = m_cad.ColoreSfondo.ToArgb Then
            pl.Color = Color.FromArgb(pl.Color.A, Not pl.Color.R, Not pl.Color.G, Not pl.Color.B)
        End If
        og.DrawRectangle(pl, l, t, w, h)
        og.Dispose()
    End Sub
    Public Sub CadFormRettangolo(ByVal p0 As Point, ByVal p1 As Point, ByVal pl As Pen, ByVal bi As Brush)
        Dim l As Integer = Math.Min(p0.X, p1.X)
        Dim t As Integer = Math.Min(p0.Y, p1.Y)
        Dim w As Integer = Math.Abs(p1.X - p0.X)
        Dim h As Integer = Math.Abs(p1.Y - p0.Y)
        Dim og As Graphics = CreateGraphics()
        If pl.Color.ToArgb = m_cad.ColoreSfondo.ToArgb Then
            pl.Color = Color.FromArgb(pl.Color.A, Not pl.Color.R, Not pl.Color.G, Not pl.Color.B)
        End If
        ' The fill is drawn before the outline so the outline stays on top. The brush is never
        ' adjusted for the background.
        og.FillRectangle(bi, l, t, w, h)
        og.DrawRectangle(pl, l, t, w, h)
        og.Dispose()
    End Sub
    Public Sub CadFormPoligono(ByVal pl() As Point, ByVal pn As Pen)
        Dim og As Graphics = CreateGraphics()
        If pn.Color.ToArgb = m_cad.ColoreSfondo.ToArgb Then
            pn.Color = Color.FromArgb(pn.Color.A, Not pn.Color.R, Not pn.Color.G, Not pn.Color.B)
        End If
        og.DrawPolygon(pn, pl)
        og.Dispose()
    End Sub
    Public Sub CadFormPoligono(ByVal pl() As Point, ByVal pn As Pen, ByVal br As Brush)
        Dim og As Graphics = CreateGraphics()
        If pn.Color.ToArgb = m_cad.ColoreSfondo.ToArgb Then
            pn.Color = Color.FromArgb(pn.Color.A, Not pn.Color.R, Not pn.Color.G, Not pn.Color.B)
        End If
        og.FillPolygon(br, pl)
        og.DrawPolygon(pn, pl)
        og.Dispose()
    End Sub
    Public Sub CadFormPunto(ByVal p0 As Point, ByVal lato As Integer, ByVal pl As Pen)
        Dim og As Graphics = CreateGraphics()
        If pl.Color.ToArgb = m_cad.ColoreSfondo.ToArgb Then
            pl.Color = Color.FromArgb(pl.Color.A, Not pl.Color.R, Not pl.Color.G, Not pl.Color.B)
        End If
        ' Draws a square of side lato centred on p0. With lato 7 it spans from p0 - 3 to p0 + 4,
        ' because of integer division.
        og.DrawRectangle(pl, p0.X - lato \ 2, p0.Y - lato \ 2, lato, lato)
        og.Dispose()
    End Sub
    Public Sub CadFormCerchio(ByVal p0 As Point, ByVal raggio As Integer, ByVal pl As Pen)
        ' The bounding box is a square of side 2 times raggio, centred on p0.
        Dim l As Integer = p0.X - raggio
        Dim t As Integer = p0.Y - raggio
        Dim w As Integer = 2 * raggio
        Dim h As Integer = 2 * raggio
        Dim og As Graphics = CreateGraphics()
        If pl.Color.ToArgb = m_cad.ColoreSfondo.ToArgb Then
            pl.Color = Color.FromArgb(pl.Color.A, Not pl.Color.R, Not pl.Color.G, Not pl.Color.B)
        End If
        og.DrawEllipse(pl, l, t, w, h)
        og.Dispose()
    End Sub
    Public Sub CadFormCerchio(ByVal p0 As Point, ByVal raggio As Integer, ByVal pl As Pen, ByVal bi As Brush)
        Dim l As Integer = p0.X - raggio
        Dim t As Integer = p0.Y - raggio
        Dim w As Integer = 2 * raggio
        Dim h As Integer = 2 * raggio
        Dim og As Graphics = CreateGraphics()
        If pl.Color.ToArgb = m_cad.ColoreSfondo.ToArgb Then
            pl.Color = Color.FromArgb(pl.Color.A, Not pl.Color.R, Not pl.Color.G, Not pl.Color.B)
        End If
        og.FillEllipse(bi, l, t, w, h)
        og.DrawEllipse(pl, l, t, w, h)
        og.Dispose()
    End Sub
    Public Overloads Sub CadFormTesto(ByVal s As String, ByVal fo As Font, ByVal br As Brush, ByVal pf As PointF)
        Dim og As Graphics = CreateGraphics()
        ' Text is drawn without any background-colour check.
        og.DrawString(s, fo, br, pf)
        og.Dispose()
    End Sub
    Public Overloads Sub CadFormTesto(ByVal s As String, ByVal fo As Font, ByVal br As Brush, ByVal pf As PointF, ByVal sf As StringFormat)
        Dim og As Graphics = CreateGraphics()
        og.DrawString(s, fo, br, pf, sf)
        og.Dispose()
    End Sub
    Public Overloads Sub CadFormTesto(ByVal s As String, ByVal fo As Font, ByVal br As Brush, ByVal lrc As RectangleF, ByVal sf As StringFormat)
        Dim og As Graphics = CreateGraphics()
        og.DrawString(s, fo, br, lrc, sf)
        og.Dispose()
    End Sub

    ' Ridisegna il controllo
    Public Overloads Sub CadFormRidisegna()
        ' Repaints from the existing buffer without refilling it.
        Ridisegna(False, True)
    End Sub
    Public Overloads Sub CadFormRidisegna(ByVal ribuf As Boolean, ByVal fordis As Boolean)
        Ridisegna(ribuf, fordis)
    End Sub

#End Region

#Region "Form disegno simboli"

    ' Disegna un segmento rivolto verso la vista
    Public Sub CadDisegnaSegmento(ByVal seg As G2dSegmento, ByVal col As Color)
        ' Each symbol method builds a temporary designer on a screen Graphics with the current
        ' drawing area and hands it to the view. The shape appears in view coordinates but is not
        ' kept, and the next paint removes it.
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaSegmento(disp, seg, col)
        og.Dispose()
    End Sub
    Public Sub CadDisegnaRetta(ByVal ret As G2dRetta, ByVal col As Color)
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaRetta(disp, ret, col)
        og.Dispose()
    End Sub
    Public Sub CadDisegnaArco(ByVal arc As G2dArco, ByVal col As Color)
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaArco(disp, arc, col)
        og.Dispose()
    End Sub
    Public Sub CadDisegnaCerchio(ByVal cer As G2dCerchio, ByVal col As Color)
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaCerchio(disp, cer, col)
        og.Dispose()
    End Sub
    Public Sub CadDisegnaPolilinea(ByVal pol As G2dPolilinea, ByVal col As Color)
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaPolilinea(disp, pol, col)
        og.Dispose()
    End Sub
    Public Sub CadDisegnaPoligono(ByVal pol As G2dPoligono, ByVal col As Color)
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaPoligono(disp, pol, col)
        og.Dispose()
    End Sub
    Public Sub CadDisegnaTesto(ByVal p0 As G2dPunto, ByVal s As String,
      ByVal ang As Double, ByVal all As G2d.Allineamento, ByVal col As Color)
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaTesto(disp, p0, s, ang, all, col)
        og.Dispose()
    End Sub
    Public Sub CadDisegnaCasellaTesto(ByVal p0 As G2dPunto, ByVal bas As Double, ByVal alt As Double, ByVal txt As String, ByVal ang As Double, ByVal all As G2d.Allineamento,
        ByVal ada As Cad.MCAdattamento, ByVal marg As G2d.MarginiRett, ByVal col As Color)
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaCasellaTesto(disp, p0, alt, bas, txt, ang, all, ada, marg, col)
        og.Dispose()
    End Sub
    Public Sub CadDisegnaQuota(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal pt As G2dPunto, ByVal taq As Cad.TipoQuota, ByVal all As G2d.Allineamento, ByVal col As Color)
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaQuota(disp, p0, p1, pt, taq, all, col)
        og.Dispose()
    End Sub
    Public Sub CadDisegnaQuotaConnessa(ByVal pt As G2dPunto, ByVal pl As G2dPunto, ByVal pq() As G2dPunto, ByVal s As String, ByVal all As G2d.Allineamento, ByVal ang As Double, ByVal col As Color)
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaQuotaConnessa(disp, pt, pl, pq, s, all, ang, col)
        og.Dispose()
    End Sub
    Public Sub CadDisegnaVettore(ByVal p As G2dPunto, ByVal v As G2dVettore, ByVal daco As Boolean, ByVal all As G2d.Allineamento, ByVal col As Color)
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaVettore(disp, p, v, daco, all, col)
        og.Dispose()
    End Sub
    Public Sub CadDisegnaScalaGraduata(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, ByVal all As G2d.Allineamento,
        ByVal ang As Double, ByVal tsg As Cad.TipoScalaGraduata, ByVal ps As Double, ByVal v0 As Double,
        ByVal v1 As Double, ByVal col As Color)
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaScalaGraduata(disp, p0, p1, all, ang, tsg, ps, v0, v1, col)
        og.Dispose()
    End Sub
    Public Sub CadDisegnaGradienteTri(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal col As Color)
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaGradienteTri(disp, pg, cg, col)
        og.Dispose()
    End Sub
    Public Sub CadDisegnaGradienteQuad(ByVal pg() As G2dPunto, ByVal cg() As Color, ByVal col As Color)
        Dim og As Graphics = CreateGraphics()
        Dim disp As New WGdiDisegnatore(og, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
        m_cad_vis.DisegnaGradienteQuad(disp, pg, cg, col)
        og.Dispose()
    End Sub

#End Region

#Region "Appunti, immagini ed esportazione"

    ' Appunti
    Public Sub CadAppuntiCopiaTutto()
        ' Passes both the drawing and the control itself to Cad.AppuntiCopiaTutto.
        Cad.AppuntiCopiaTutto(m_cad, Me)
    End Sub
    Public Function CadAppuntiSostituibile() As Boolean
        Return Cad.AppuntiRecuperabili()
    End Function
    Public Sub CadAppuntiSostituisci()
        ' A recovered drawing replaces the current one and the view is fitted to it. Nothing
        ' happens when the clipboard yields no drawing.
        Dim dis As CadDisegno = Cad.AppuntiRecupera()
        If dis IsNot Nothing Then
            CadImpostaDisegno(dis, True)
        End If
    End Sub
    Public Sub CadAppuntiCopia()
        Cad.AppuntiCopiaSelezione(m_cad, Me, Cad.EleStato.Selezionato Or Cad.EleStato.NodiAttivi)
    End Sub
    Public Function CadAppuntiIncollabili() As Boolean
        Return Cad.AppuntiIncollabili(Me)
    End Function
    Public Sub CadAppuntiIncolla()
        ' The pasted content goes into m_cad, then the buffer is refilled.
        Cad.AppuntiIncolla(m_cad, Me)
        Ridisegna(True, False)
    End Sub

    ' Immagini
    Public Sub CadImmagineCopia(ByVal img As Image, ByVal csf As Boolean)
        Cad.ImmagineCopia(m_cad, img, csf)
    End Sub
    Public Function CadImmagineBitmap(ByVal npixmax As Integer) As Bitmap
        Return CadImmagineBitmap(npixmax, True)
    End Function
    Public Function CadImmagineBitmap(ByVal npixmax As Integer, ByVal tutto As Boolean) As Bitmap
        ' With tutto set, the whole drawing is rendered. Otherwise the area inside the margins,
        ' without the extra m_mpdp band, is used. Its bottom-left and top-right pixels become the
        ' real corners of the bitmap, without the trap.
        If tutto Then
            Return Cad.ImmagineBitmap(m_cad, npixmax)
        End If
        Dim a As Rectangle = CadAreaDisegnoForm(True, False)
        Dim p0 As G2dPunto = CadPuntoRealeDaForm(a.X, a.Y + a.Height)
        Dim p1 As G2dPunto = CadPuntoRealeDaForm(a.X + a.Width, a.Y)
        Return Cad.ImmagineBitmap(m_cad, p0, p1, npixmax)
    End Function

    ' Esportazione
    Public Sub CadEsportaDxf(ByVal sc As ICadDxf, ByVal opz As Cad.OpzEsportaDxf)
        ' One overload writes the elements through the given interface; the other exports the
        ' drawing to the named file.
        m_cad.EleEsporta(sc, opz)
    End Sub
    Public Sub CadEsportaDxf(ByVal nf As String, ByVal opz As Cad.OpzEsportaDxf)
        Cad.EsportaDxf(nf, m_cad, opz)
    End Sub

#End Region

#Region "Buffer e disegno interno"

    ' Gestione del buffer grafico
    Private Sub CreaBuffer()
        ' The buffer is allocated for the full control, with MaximumBuffer one pixel larger on
        ' each axis than the requested area. The temporary Graphics serves only Allocate and is
        ' disposed at once.
        m_bgc = BufferedGraphicsManager.Current
        m_bgc.MaximumBuffer = New Size(Width + 1, Height + 1)
        Dim og As Graphics = CreateGraphics()
        m_bg = m_bgc.Allocate(og, New Rectangle(0, 0, Width, Height))
        og.Dispose()
        m_bg.Graphics.Clear(Me.BackColor)
        m_bgdis = New WGdiDisegnatore(m_bg.Graphics, WGdi.UnitaMisura.FigureMmTestoMm, CadAreaDisegnoForm, New Point(0, 0))
    End Sub
    Private Sub RigeneraBuffer()
        ' The designer's graphics reference is cleared before the buffer is disposed, so it never
        ' points at a freed buffer. Everything is then rebuilt from scratch.
        m_bgdis.GC = Nothing
        m_bg.Dispose()
        m_bg = Nothing
        m_bgc = Nothing
        CreaBuffer()
    End Sub
    Private Sub RidimensionaBuffer()
        ' During construction the context does not exist yet, so nothing is done. A zero width or
        ' height, e.g. a minimised window, keeps the old buffer. Otherwise the old buffer is
        ' disposed, a new one allocated at the new size, and the designer given its Graphics and
        ' the new drawing area.
        If m_bgc IsNot Nothing Then
            If Width <= 0 Then Exit Sub
            If Height <= 0 Then Exit Sub
            m_bgc.MaximumBuffer = New Size(Width + 1, Height + 1)
            If m_bg IsNot Nothing Then
                m_bg.Dispose()
                m_bg = Nothing
            End If
            Dim og As Graphics = CreateGraphics()
            m_bg = m_bgc.Allocate(og, New Rectangle(0, 0, Width, Height))
            og.Dispose()
            m_bgdis.GC = m_bg.Graphics
            m_bgdis.PixArea = CadAreaDisegnoForm()
        End If
    End Sub
    Private Sub RiempiBuffer()
        If m_bg Is Nothing Then Exit Sub
        Dim g As Graphics = m_bg.Graphics
        ' A translucent back colour is preceded by a white clear, so the buffer starts from an
        ' opaque base.
        If Me.BackColor.A < 255 Then
            g.Clear(Color.White)
            g.Clear(Me.BackColor)
        Else
            g.Clear(Me.BackColor)
        End If
        ' The background image is drawn in pixels. Page unit and scale are saved, set to pixels at
        ' scale 1 and restored afterwards, because the designer draws in millimetres on the same
        ' Graphics. The image area leaves out the margins when they are shown, but never the
        ' m_mpdp band.
        If m_bgb IsNot Nothing Then
            Dim ra As Rectangle
            If m_ma <> ModoMargini.Nessuno Then
                ra = CadAreaDisegnoForm(True, False)
            Else
                ra = CadAreaDisegnoForm(False, False)
            End If
            Dim pu As GraphicsUnit = g.PageUnit
            Dim ps As Single = g.PageScale
            g.PageUnit = GraphicsUnit.Pixel
            g.PageScale = 1.0F
            Select Case Me.BackgroundImageLayout
                Case ImageLayout.None
                    g.DrawImage(m_bgb, ra.X, ra.Y)
                Case ImageLayout.Tile
                    WGdi.ImmagineAffiancataPix(g, m_bgb, ra)
                Case ImageLayout.Center
                    WGdi.ImmagineAlCentroPix(g, m_bgb, ra)
                Case ImageLayout.Stretch
                    g.DrawImage(m_bgb, ra)
                Case ImageLayout.Zoom
                    WGdi.ImmagineCentrataPix(g, m_bgb, ra)
                Case Else
                    g.DrawImage(m_bgb, ra.X, ra.Y)
            End Select
            g.PageUnit = pu
            g.PageScale = ps
        End If
        ' Order matters: elements first, then grid and construction guides over them, then the
        ' margins last. An exception in any step is caught here and the remaining steps are
        ' skipped.
        Try
            ' The visible sheet area is refreshed before each draw, so the frame follows the
            ' current view and size.
            If m_cad_vis.Opzioni.UsaCornice Then
                m_cad_vis.Opzioni.CorniceFoglio = CadAreaDisegnoFoglio()
            End If
            m_cad_vis.Disegna(m_bgdis)
            If m_trap.Opzioni.Attiva Then
                If m_trap.Opzioni.TipoAttivo(CadTipoTrappola.Griglia) Then
                    DisegnaGriglia(g)
                End If
                If m_trap.Opzioni.TipoAttivo(CadTipoTrappola.CosNodi) OrElse
                    m_trap.Opzioni.TipoAttivo(CadTipoTrappola.CosVicino) OrElse
                    m_trap.Opzioni.TipoAttivo(CadTipoTrappola.CosIntersezione) OrElse
                    m_trap.Opzioni.TipoAttivo(CadTipoTrappola.CosPerpendicolare) Then
                    DisegnaCostruzioni(g)
                End If
            End If
            DisegnaMargini(g)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Ridisegna(ByVal ribuf As Boolean, ByVal fordis As Boolean)
        ' ribuf refills the buffer. fordis refreshes at once; otherwise the control is only
        ' invalidated and paints later. While m_sr is set, nothing happens at all.
        If m_sr Then Exit Sub
        If ribuf Then
            RiempiBuffer()
        End If
        If fordis Then
            Me.Refresh()
        Else
            Me.Invalidate()
        End If
    End Sub
    Private Sub DisegnaTutto(ByVal g As Graphics)
        ' Trap markers and drawing limits are painted over the rendered buffer, not into it. A
        ' pointer move therefore needs only an invalidate, not a refill.
        DisegnaBuffer(g)
        If m_trap.Opzioni.Attiva Then
            DisegnaTrappola(g)
        End If
        If m_dld Then
            DisegnaLimitiDisegno(g)
        End If
    End Sub
    Private Sub DisegnaBuffer(ByVal g As Graphics)
        m_bg.Render(g)
    End Sub
    Private Sub DisegnaLimitiDisegno(ByVal g As Graphics)
        ' The limits are drawn as a light grey dashed frame, 5 pixels on and 5 off.
        Dim r As Rectangle = ScalaDimensioni()
        Dim pn As New Pen(Color.LightGray)
        pn.DashPattern = New Single() {5.0F, 5.0F}
        g.DrawRectangle(pn, r)
        pn.Dispose()
    End Sub

    ' Trappola
    Private Sub CalcolaTrappola(ByVal x As Integer, ByVal y As Integer)
        ' Both the element and point catch distances are m_dtra pixels (10 by default) expressed
        ' in real units at the current zoom. The trap is then computed at the plain real point of
        ' the pixel.
        m_trap.Opzioni.DistanzaElemento = CadLunghezzaRealeDaForm(m_dtra)
        m_trap.Opzioni.DistanzaPunto = CadLunghezzaRealeDaForm(m_dtra)
        m_cad.Trappola(m_trap, CadPuntoRealeDaForm(x, y))
    End Sub
    Private Sub DisegnaTrappola(ByVal g As Graphics)
        ' The marker size is 4 mm in pixels; at 96 DPI that is 4 x 96 / 25.4, about 15.1, rounded
        ' to 15. Secondary candidates are drawn first in light grey, then candidate 0 on top: blue
        ' when caught, light blue otherwise. Projection points are circled in green only while a
        ' projection trap type is active.
        Dim lx As Integer = Convert.ToInt32(4.0F * (0.5F * (g.DpiX + g.DpiY)) / 25.4F)
        For i As Integer = 1 To m_trap.Numero - 1
            DisegnaTrappolaPunto(g, Color.LightGray, lx, i)
        Next
        If m_trap.Numero > 0 Then
            If m_trap.Intrappolato(0) Then
                DisegnaTrappolaPunto(g, Color.Blue, lx, 0)
            Else
                DisegnaTrappolaPunto(g, Color.LightBlue, lx, 0)
            End If
        End If
        If m_trap.Opzioni.TipoAttivo(CadTipoTrappola.ProIntersezione) OrElse
            m_trap.Opzioni.TipoAttivo(CadTipoTrappola.ProPerpendicolare) OrElse
            m_trap.Opzioni.TipoAttivo(CadTipoTrappola.GrigliaIntPro) Then
            For i As Integer = 0 To m_trap.Proiezioni.NumeroPtPro - 1
                DisegnaProiezionePunto(g, Color.Green, lx, i)
            Next
        End If
    End Sub
    Private Sub DisegnaTrappolaPunto(ByVal g As Graphics, ByVal col As Color, ByVal lx As Integer, ByVal i As Integer)
        ' Guide lines are drawn first so the point symbol covers them. Orthogonal types get a
        ' guide from the key point. Projection types get guides from the one or two projection
        ' points whose indices the trap stores, checked against the current count.
        Dim pf As Point = CadPuntoFormDaReale(m_trap(i).x, m_trap(i).y)
        Select Case m_trap.Tipo(i)
            Case CadTipoTrappola.Ortogonale, CadTipoTrappola.OrtogonaleIntEle, CadTipoTrappola.OrtogonaleIntGri
                DisegnaTrappolaSegmento(g, m_trap.Opzioni.PuntoChiave, m_trap(i))
            Case CadTipoTrappola.ProIntersezione, CadTipoTrappola.ProPerpendicolare
                Dim i0 As Integer = m_trap.Indice0(i)
                Dim i1 As Integer = m_trap.Indice1(i)
                If i0 >= 0 AndAlso i0 < m_trap.Proiezioni.NumeroPtPro AndAlso i1 >= 0 AndAlso i1 < m_trap.Proiezioni.NumeroPtPro Then
                    Dim pp0 As G2dPunto = m_trap.Proiezioni(i0)
                    Dim pp1 As G2dPunto = m_trap.Proiezioni(i1)
                    DisegnaTrappolaSegmento(g, pp0, m_trap(i))
                    DisegnaTrappolaSegmento(g, pp1, m_trap(i))
                End If
            Case CadTipoTrappola.GrigliaIntPro
                Dim ip As Integer = m_trap.Indice0(i)
                If ip >= 0 AndAlso ip < m_trap.Proiezioni.NumeroPtPro Then
                    Dim pp As G2dPunto = m_trap.Proiezioni(ip)
                    DisegnaTrappolaSegmento(g, pp, m_trap(i))
                End If
        End Select
        Cad.DisegnaPuntoPix(g, pf, lx, m_trap.Tipo(i), col)
    End Sub
    Private Sub DisegnaProiezionePunto(ByVal g As Graphics, ByVal col As Color, ByVal lx As Integer, ByVal i As Integer)
        Dim pf As Point = CadPuntoFormDaReale(m_trap.Proiezioni(i).x, m_trap.Proiezioni(i).y)
        ' Draws a full-circle arc of diameter lx, offset by lx\2, with a 2-pixel pen.
        Dim pn As New Pen(col, 2.0F)
        Dim mz As Integer = lx \ 2
        g.DrawArc(pn, pf.X - mz, pf.Y - mz, lx, lx, 0, 360)
        pn.Dispose()
    End Sub
    Private Sub DisegnaTrappolaSegmento(ByVal g As Graphics, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto)
        ' Points outside the visible real area are first clipped to it. When TagliaSegmentoRett
        ' returns 0 the segment misses the area and nothing is drawn.
        Dim ra As G2dRett = CadAreaDisegnoReale()
        If Not ra.Contiene(p0) OrElse Not ra.Contiene(p1) Then
            If G2d.TagliaSegmentoRett(p0, p1, ra.PMin, ra.PMax, p0, p1) = 0 Then Exit Sub
        End If
        Dim f0 As Point = CadPuntoFormDaReale(p0.x, p0.y)
        Dim f1 As Point = CadPuntoFormDaReale(p1.x, p1.y)
        Dim pn As New Pen(Color.LightGray, 1.0F)
        pn.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
        g.DrawLine(pn, f0, f1)
        pn.Dispose()
    End Sub
    Private Sub EliminaPuntiProiezione()
        ' Restarting the tick count makes the timer wait a full rest period again.
        m_trap.Proiezioni.Svuota()
        m_ptnr = 0
    End Sub
    Private Function AggiornaPuntiProiezione(ByVal x As Integer, ByVal y As Integer) As Boolean
        ' Works as a toggle at the pointer. An existing projection point within the trap distance
        ' is removed; otherwise the caught trap point, if any, is added. Returns true only when
        ' the list changed, which makes the timer repaint. With no projection type active, the
        ' list is emptied and false returned.
        If Not m_ptat OrElse Not m_trap.Opzioni.Attiva Then
            Return False
        End If
        If Not m_trap.Opzioni.TipoAttivo(CadTipoTrappola.ProIntersezione) AndAlso Not m_trap.Opzioni.TipoAttivo(CadTipoTrappola.ProPerpendicolare) AndAlso
            Not m_trap.Opzioni.TipoAttivo(CadTipoTrappola.GrigliaIntPro) Then
            m_trap.Proiezioni.Svuota()
            m_ptnr = 0
            Return False
        End If
        Dim dr As Double = CadLunghezzaRealeDaForm(m_dtra)
        Dim pr As G2dPunto = CadPuntoRealeDaForm(x, y)
        Dim ip As Integer = m_trap.Proiezioni.PtProCerca(pr, dr)
        If ip < 0 Then
            If m_trap.Numero > 0 AndAlso m_trap.Intrappolato(0) Then
                m_trap.Proiezioni.AggiungiPtPro(m_trap(0))
                Return True
            End If
        Else
            m_trap.Proiezioni.EliminaPtPro(ip)
            Return True
        End If
        Return False
    End Function

    ' Margini
    Private Sub DisegnaMargini(ByVal g As Graphics)
        ' Nothing is drawn when the margin width is zero or negative. ColoreSfondo fills with the
        ' control's back colour, Colore with m_marcs, and the ruler and grid modes fill with
        ' m_marcs before adding labels.
        If m_ma <> ModoMargini.Nessuno Then
            If m_marp <= 0 Then Exit Sub
            Select Case m_ma
                Case ModoMargini.ColoreSfondo
                    DisegnaMarginiColore(g, Me.BackColor)
                Case ModoMargini.Colore
                    DisegnaMarginiColore(g, m_marcs)
                Case ModoMargini.Righello
                    DisegnaMarginiRighello(g)
                Case ModoMargini.Griglia
                    DisegnaMarginiGriglia(g)
            End Select
        End If
    End Sub
    Private Sub DisegnaMarginiColore(ByVal g As Graphics, ByVal col As Color)
        Dim br As Brush = Nothing
        ' A translucent colour is replaced by white, so the margins stay opaque over the drawing.
        If col.A < 255 Then
            br = New SolidBrush(Color.White)
        Else
            br = New SolidBrush(col)
        End If
        Dim cs As Size = ClientSize
        DisegnaMargineSopra(g, cs, br)
        DisegnaMargineSotto(g, cs, br)
        DisegnaMargineSinistra(g, cs, br)
        DisegnaMargineDestra(g, cs, br)
        br.Dispose()
    End Sub
    Private Sub DisegnaMargineSopra(ByVal g As Graphics, ByVal cs As Size, ByVal br As Brush)
        ' The four bands overlap at the corners, since each one spans its full side.
        g.FillRectangle(br, 0, 0, cs.Width, m_marp)
    End Sub
    Private Sub DisegnaMargineSotto(ByVal g As Graphics, ByVal cs As Size, ByVal br As Brush)
        g.FillRectangle(br, 0, cs.Height - m_marp, cs.Width, m_marp)
    End Sub
    Private Sub DisegnaMargineSinistra(ByVal g As Graphics, ByVal cs As Size, ByVal br As Brush)
        g.FillRectangle(br, 0, 0, m_marp, cs.Height)
    End Sub
    Private Sub DisegnaMargineDestra(ByVal g As Graphics, ByVal cs As Size, ByVal br As Brush)
        g.FillRectangle(br, cs.Width - m_marp, 0, m_marp, cs.Height)
    End Sub
    Private Sub DisegnaMarginiRighello(ByVal g As Graphics)
        Dim cs As Size = ClientSize
        ' Aims at about one tick per 50 pixels: a 510-pixel client with m_marp 10 gives nt = 1 +
        ' 500\50 = 11, and the real span of the bottom edge is divided by 11. The step goes
        ' through Mat.ArrotondaACifraSignificativa, then the ends are widened to its multiples:
        ' with step 2, x0 3.7 becomes 2 and x1 17.3 becomes 18.
        If 2 * m_marp >= cs.Width AndAlso 2 * m_marp >= cs.Height Then Exit Sub
        If m_marat < 6 Then Exit Sub
        Dim rx As Boolean = True
        ' A ruler is left out when the client is under 2(m_marp + m_mpdp) + 10 pixels across the
        ' matching axis: height for the horizontal ruler, width for the vertical one.
        If 2 * (m_marp + m_mpdp) + 10 >= cs.Height Then
            rx = False
        End If
        Dim ry As Boolean = True
        If 2 * (m_marp + m_mpdp) + 10 >= cs.Width Then
            ry = False
        End If
        Dim fo As New Font(Me.Font.FontFamily.Name, Math.Max(m_marat, 6), FontStyle.Regular, GraphicsUnit.Pixel)
        Dim br As New SolidBrush(m_marcs)
        DisegnaMargineSotto(g, cs, br)
        DisegnaMargineSinistra(g, cs, br)
        DisegnaMargineSopra(g, cs, br)
        DisegnaMargineDestra(g, cs, br)
        br.Dispose()
        If rx Then
            Dim p0 As G2dPunto = CadPuntoRealeDaForm(m_marp, cs.Height - m_marp)
            Dim p1 As G2dPunto = CadPuntoRealeDaForm(cs.Width, cs.Height - m_marp)
            Dim nt As Integer = 1 + (cs.Width - m_marp) \ 50
            If nt > 1 Then
                Dim x0 As Double = p0.x
                Dim x1 As Double = p1.x
                Dim px As Double = (x1 - x0) / nt
                Dim y0 As Double = p0.y
                px = Mat.ArrotondaACifraSignificativa(px, 1)
                x0 = Math.Floor(x0 / px) * px
                x1 = Math.Ceiling(x1 / px) * px
                DisegnaRighelloX(g, fo, cs, x0, x1, px, y0, True)
            End If
        End If
        If ry Then
            ' The vertical ruler runs in real y from the bottom margin row q0 up to the top row
            ' q1.
            Dim q0 As G2dPunto = CadPuntoRealeDaForm(m_marp, cs.Height - m_marp)
            Dim q1 As G2dPunto = CadPuntoRealeDaForm(m_marp, 0)
            Dim mt As Integer = 1 + (cs.Height - m_marp) \ 50
            If mt > 1 Then
                Dim ya As Double = q0.y
                Dim yb As Double = q1.y
                Dim py As Double = (yb - ya) / mt
                Dim xa As Double = q0.x
                py = Mat.ArrotondaACifraSignificativa(py, 1)
                ya = Math.Floor(ya / py) * py
                yb = Math.Ceiling(yb / py) * py
                DisegnaRighelloY(g, fo, cs, ya, yb, py, xa, True)
            End If
        End If
        fo.Dispose()
    End Sub
    Private Sub DisegnaMarginiGriglia(ByVal g As Graphics)
        ' Labels sit on grid lines rather than on rounded steps, and no tick lines are drawn,
        ' since distac is False. Nothing is drawn when a grid step is under 5 pixels on screen.
        Dim dx As Double = CadLunghezzaFormDaReale(m_trap.Opzioni.GriPassoX)
        Dim dy As Double = CadLunghezzaFormDaReale(m_trap.Opzioni.GriPassoY)
        If dx < 5.0 Or dy < 5.0 Then Exit Sub
        Dim xmin, xmax, ymin, ymax As Double
        EstremiGrigliaReali(m_trap.Opzioni.GriOrigine.x, m_trap.Opzioni.GriOrigine.y, m_trap.Opzioni.GriPassoX, m_trap.Opzioni.GriPassoY, xmin, xmax, ymin, ymax)
        Dim cs As Size = ClientSize
        Dim fo As New Font(Me.Font.FontFamily.Name, Math.Max(m_marat, 6), FontStyle.Regular, GraphicsUnit.Pixel)
        Dim br As New SolidBrush(m_marcs)
        DisegnaMargineSotto(g, cs, br)
        DisegnaMargineSinistra(g, cs, br)
        DisegnaMargineSopra(g, cs, br)
        DisegnaMargineDestra(g, cs, br)
        br.Dispose()
        DisegnaRighelloX(g, fo, cs, xmin, xmax, m_trap.Opzioni.GriPassoX, ymin, False)
        DisegnaRighelloY(g, fo, cs, ymin, ymax, m_trap.Opzioni.GriPassoY, xmin, False)
        fo.Dispose()
    End Sub
    Private Sub DisegnaRighelloX(ByVal g As Graphics, ByVal fo As Font, ByVal cs As Size, ByVal x0r As Double, ByVal x1r As Double, ByVal pxr As Double, ByVal y0r As Double, ByVal distac As Boolean)
        Dim sf As New StringFormat(StringFormat.GenericDefault)
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Far
        Dim ht As Integer = fo.Height
        ' The loop covers n + 1 positions with n = round((x1 - x0)/step) + 2; 0 to 10 by 2 gives n
        ' = 7 and ticks 0 to 14. Only ticks falling between m_marp and the client width are drawn.
        ' Each label appears twice, bottom-aligned at the client height and at the font height.
        ' With distac, short ticks join the labels to the drawing area at both edges.
        Dim n As Integer = Convert.ToInt32((x1r - x0r) / pxr) + 2
        Dim pn As New Pen(m_marct)
        Dim br As New SolidBrush(m_marct)
        Dim p0 As Point, p1 As Point
        For i As Integer = 0 To n
            p0 = CadPuntoFormDaReale(x0r + i * pxr, y0r)
            If p0.X > m_marp AndAlso p0.X < cs.Width Then
                If distac Then
                    p0.Y = cs.Height - ht
                    p1.X = p0.X
                    p1.Y = cs.Height - m_marp
                    g.DrawLine(pn, p0, p1)
                    p0.Y = ht
                    p1.X = p0.X
                    p1.Y = m_marp
                    g.DrawLine(pn, p0, p1)
                End If
                Dim s As String = String.Format("{0}", x0r + i * pxr)
                p0.Y = cs.Height
                g.DrawString(s, fo, br, p0.X, p0.Y, sf)
                p0.Y = ht
                g.DrawString(s, fo, br, p0.X, p0.Y, sf)
            End If
        Next
        pn.Dispose()
        br.Dispose()
    End Sub
    ''' <summary>
    ''' Labels are drawn in a frame moved to the left edge at the tick's row and rotated by -90
    ''' degrees, so they read vertically. In that frame positive y points right, so the second
    ''' label, at cs.Width - ht, lands in the right margin. The transform is saved and restored
    ''' around each label.
    ''' </summary>
    Private Sub DisegnaRighelloY(ByVal g As Graphics, ByVal fo As Font, ByVal cs As Size, ByVal y0r As Double, ByVal y1r As Double, ByVal pyr As Double, ByVal x0r As Double, ByVal distac As Boolean)
        Dim sf As New StringFormat(StringFormat.GenericDefault)
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Near
        Dim ht As Integer = fo.Height
        Dim n As Integer = Convert.ToInt32((y1r - y0r) / pyr) + 2
        Dim pn As New Pen(m_marct)
        Dim br As New SolidBrush(m_marct)
        Dim p0 As Point, p1 As Point
        For i As Integer = 0 To n
            p0 = CadPuntoFormDaReale(x0r, y0r + i * pyr)
            If p0.Y > 0 AndAlso p0.Y < cs.Height - m_marp Then
                If distac Then
                    p0.X = ht
                    p1.X = m_marp
                    p1.Y = p0.Y
                    g.DrawLine(pn, p0, p1)
                    p0.X = cs.Width - m_marp
                    p1.X = cs.Width - ht
                    p1.Y = p0.Y
                    g.DrawLine(pn, p0, p1)
                End If
                Dim s As String = String.Format("{0}", y0r + i * pyr)
                Dim mt As System.Drawing.Drawing2D.Matrix = g.Transform
                p0.X = 0
                g.TranslateTransform(p0.X, p0.Y)
                g.RotateTransform(-90.0F, System.Drawing.Drawing2D.MatrixOrder.Prepend)
                g.DrawString(s, fo, br, 0.0F, 0.0F, sf)
                g.DrawString(s, fo, br, 0.0F, cs.Width - ht, sf)
                g.Transform = mt
            End If
        Next
        pn.Dispose()
        br.Dispose()
    End Sub

    ' Griglia e costruzioni
    Private Sub DisegnaGriglia(ByVal g As Graphics)
        ' Skipped when either step is under 5 pixels on screen. Lines start one step past xmin and
        ' ymin, stop before xmax and ymax, and span the full client height or width.
        Dim dx As Double = CadLunghezzaFormDaReale(m_trap.Opzioni.GriPassoX)
        Dim dy As Double = CadLunghezzaFormDaReale(m_trap.Opzioni.GriPassoY)
        If dx < 5.0 Or dy < 5.0 Then Exit Sub
        Dim cs As Size = ClientSize
        Dim xmin, xmax, ymin, ymax As Double
        EstremiGrigliaReali(m_trap.Opzioni.GriOrigine.x, m_trap.Opzioni.GriOrigine.y, m_trap.Opzioni.GriPassoX, m_trap.Opzioni.GriPassoY, xmin, xmax, ymin, ymax)
        Dim pn As New Pen(Color.LightGray)
        pn.DashPattern = New Single() {5.0F, 5.0F}
        Dim p0 As Point, p1 As Point
        Dim pr As New G2dPunto(xmin + m_trap.Opzioni.GriPassoX, ymin)
        While pr.x < xmax
            p0 = CadPuntoFormDaReale(pr.x, pr.y)
            p0.Y = cs.Height
            p1.X = p0.X
            p1.Y = 0
            g.DrawLine(pn, p0, p1)
            pr.x = pr.x + m_trap.Opzioni.GriPassoX
        End While
        pr = New G2dPunto(xmin, ymin + m_trap.Opzioni.GriPassoY)
        While pr.y < ymax
            p0 = CadPuntoFormDaReale(pr.x, pr.y)
            p0.X = 0
            p1.Y = p0.Y
            p1.X = cs.Width
            g.DrawLine(pn, p0, p1)
            pr.y = pr.y + m_trap.Opzioni.GriPassoY
        End While
        pn.Dispose()
    End Sub
    Private Sub DisegnaCostruzioni(ByVal g As Graphics)
        ' Segments and polylines are drawn as stored. Infinite lines are clipped to the visible
        ' real area and drawn only when both cut points exist. A ray with a single cut is drawn
        ' from that cut to its origin p0.
        Dim ra As G2dRett = CadAreaDisegnoReale()
        Dim q0 As G2dPunto = Nothing, q1 As G2dPunto = Nothing
        Dim pn As New Pen(Color.LightGray)
        pn.DashPattern = New Single() {5.0F, 5.0F}
        For i As Integer = 0 To m_trap.Costruzioni.NumeroSegmenti - 1
            Dim seg As G2dSegmento = m_trap.Costruzioni(i)
            Dim f0 As Point = CadPuntoFormDaReale(seg.p0.x, seg.p0.y)
            Dim f1 As Point = CadPuntoFormDaReale(seg.p1.x, seg.p1.y)
            g.DrawLine(pn, f0, f1)
        Next
        For i As Integer = 0 To m_trap.Costruzioni.NumeroRette - 1
            Dim ret As G2dRetta = m_trap.Costruzioni.CosRetta(i)
            Dim nt As Integer = G2d.TagliaRettaRett(ret.p0, ret.v0, ra.PMin, ra.PMax, q0, q1, False)
            If nt = 2 Then
                Dim f0 As Point = CadPuntoFormDaReale(q0.x, q0.y)
                Dim f1 As Point = CadPuntoFormDaReale(q1.x, q1.y)
                g.DrawLine(pn, f0, f1)
            End If
        Next
        For i As Integer = 0 To m_trap.Costruzioni.NumeroRaggi - 1
            Dim rag As G2dRaggio = m_trap.Costruzioni.CosRaggio(i)
            Dim nt As Integer = G2d.TagliaRettaRett(rag.p0, rag.v0, ra.PMin, ra.PMax, q0, q1, True)
            If nt = 1 Then
                q1 = rag.p0
                nt = 2
            End If
            If nt = 2 Then
                Dim f0 As Point = CadPuntoFormDaReale(q0.x, q0.y)
                Dim f1 As Point = CadPuntoFormDaReale(q1.x, q1.y)
                g.DrawLine(pn, f0, f1)
            End If
        Next
        For i As Integer = 0 To m_trap.Costruzioni.NumeroPolilinee - 1
            Dim pol As G2dPolilinea = m_trap.Costruzioni.CosPolilinea(i)
            ' Polylines with fewer than two vertices are skipped, since DrawLines needs at least
            ' two points.
            If pol.NumVertici >= 2 Then
                Dim pf(pol.NumVertici - 1) As Point
                For j As Integer = 0 To pf.Length - 1
                    pf(j) = CadPuntoFormDaReale(pol(j).x, pol(j).y)
                Next
                g.DrawLines(pn, pf)
            End If
        Next
        pn.Dispose()
    End Sub
    Private Sub EstremiGrigliaReali(ByVal x0 As Double, ByVal y0 As Double, ByVal pasx As Double, ByVal pasy As Double,
        ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double)
        ' The visible real extent is snapped outward to grid lines through the origin. Example:
        ' origin x 1, step 5, visible left x 13 and right x 40 give xmin = 1 + floor(12/5)·5 = 11
        ' and xmax = 1 + ceil(39/5)·5 = 41. ymin comes from the bottom-right corner and ymax from
        ' the top-left one, since form rows grow downward.
        Dim cs As Size = ClientSize
        Dim p0 As G2dPunto = CadPuntoRealeDaForm(0, 0)
        Dim p1 As G2dPunto = CadPuntoRealeDaForm(cs.Width, cs.Height)
        xmin = m_trap.Opzioni.GriOrigine.x + Math.Floor((p0.x - x0) / pasx) * pasx
        xmax = m_trap.Opzioni.GriOrigine.x + Math.Ceiling((p1.x - x0) / pasx) * pasx
        ymin = m_trap.Opzioni.GriOrigine.y + Math.Floor((p1.y - y0) / pasy) * pasy
        ymax = m_trap.Opzioni.GriOrigine.y + Math.Ceiling((p0.y - y0) / pasy) * pasy
    End Sub

    ' Scala della vista
    Private Sub ScalaOttimizza(ByVal x0pix As Integer, ByVal y0pix As Integer, ByVal x1pix As Integer, ByVal y1pix As Integer)
        ' Converts the pixel box to designer millimetres and lets the view fit the drawing into
        ' it, using the buffer's designer.
        Dim p0 As G2dPunto = CadPuntoDisegnatoreDaForm(x0pix, y0pix)
        Dim p1 As G2dPunto = CadPuntoDisegnatoreDaForm(x1pix, y1pix)
        m_cad_vis.Ottimizza(m_bgdis, p0, p1)
    End Sub
    Private Sub ScalaRettangolo(ByVal x0 As Double, ByVal y0 As Double, ByVal x1 As Double, ByVal y1 As Double,
        ByVal x0pix As Integer, ByVal y0pix As Integer, ByVal x1pix As Integer, ByVal y1pix As Integer)
        ' The target box is in pixels and the wanted rectangle in real units. The view receives
        ' them as designer and sheet millimetres respectively.
        Dim d0 As G2dPunto = CadPuntoDisegnatoreDaForm(x0pix, y0pix)
        Dim d1 As G2dPunto = CadPuntoDisegnatoreDaForm(x1pix, y1pix)
        Dim f0 As New G2dPunto(x0, y0)
        f0 = m_cad_vis.PuntoFoglioDaReale(f0)
        Dim f1 As New G2dPunto(x1, y1)
        f1 = m_cad_vis.PuntoFoglioDaReale(f1)
        m_cad_vis.Rettangolo(f0, f1, d0, d1)
    End Sub
    Private Sub ScalaCentra(ByVal x0pix As Integer, ByVal y0pix As Integer, ByVal x1pix As Integer, ByVal y1pix As Integer, ByVal s As Double)
        Dim p0 As G2dPunto = CadPuntoDisegnatoreDaForm(x0pix, y0pix)
        Dim p1 As G2dPunto = CadPuntoDisegnatoreDaForm(x1pix, y1pix)
        m_cad_vis.Centra(m_bgdis, p0, p1, s)
    End Sub
    Private Function ScalaDimensioni() As Rectangle
        ' The drawing's limits in designer millimetres become pixels, using floor for the corner
        ' and ceiling for the size so the frame encloses them. The transformed corner is the
        ' bottom-left one, so the rectangle's top is p.Y - hd.
        Dim lim As G2dRett = m_cad_vis.Limiti(m_bgdis)
        Dim x As Double = Math.Floor(lim.MinX() * m_bg.Graphics.DpiX / 25.4)
        Dim y As Double = Math.Floor(lim.MinY() * m_bg.Graphics.DpiY / 25.4)
        Dim w As Double = Math.Ceiling(Math.Abs(lim.Base) * m_bg.Graphics.DpiX / 25.4)
        Dim h As Double = Math.Ceiling(Math.Abs(lim.Altezza) * m_bg.Graphics.DpiY / 25.4)
        Dim xd, yd, wd, hd As Integer
        Converti.Rettangolo(x, y, w, h, xd, yd, wd, hd)
        Dim p As Point = m_bgdis.TrasformaInGCPix(xd, yd)
        Dim r As New Rectangle(p.X, p.Y - hd, wd, hd)
        Return r
    End Function

    ' Informazioni su un punto della form
    Private Function InfoPunto(ByVal xf As Integer, ByVal yf As Integer) As String
        ' Builds the fallback tooltip text: the pixel, then the designer, sheet and real
        ' coordinates with two decimals.
        Dim sb As New System.Text.StringBuilder(256)
        Dim pd As G2dPunto = CadPuntoDisegnatoreDaForm(xf, yf)
        Dim pf As G2dPunto = CadPuntoFoglioDaForm(xf, yf)
        Dim pr As G2dPunto = CadPuntoRealeDaForm(xf, yf)
        sb.Append("Form [pix]: ")
        sb.Append(xf)
        sb.Append("; ")
        sb.Append(yf)
        sb.Append(Environment.NewLine)
        sb.Append("Disegnatore [mm]: ")
        sb.AppendFormat("{0:N2}", pd.x)
        sb.Append("; ")
        sb.AppendFormat("{0:N2}", pd.y)
        sb.Append(Environment.NewLine)
        sb.Append("Foglio [mm]: ")
        sb.AppendFormat("{0:N2}", pf.x)
        sb.Append("; ")
        sb.AppendFormat("{0:N2}", pf.y)
        sb.Append(Environment.NewLine)
        sb.Append("Reale [?]: ")
        sb.AppendFormat("{0:N2}", pr.x)
        sb.Append("; ")
        sb.AppendFormat("{0:N2}", pr.y)
        Return sb.ToString()
    End Function

#End Region

#Region "Segnalazione eventi"

    Private Sub SegnalaMouseClick(ByVal pf As G2dPunto)
        ' The event args derive every other coordinate set from the sheet point. The two-point
        ' overloads also pass the trapped real point.
        RaiseEvent ISCadMouseClick(Me, New ISCadMouseEventArgs(pf.x, pf.y, Me))
    End Sub
    Private Sub SegnalaMouseClick(ByVal pf As G2dPunto, ByVal pr As G2dPunto)
        RaiseEvent ISCadMouseClick(Me, New ISCadMouseEventArgs(pf.x, pf.y, pr.x, pr.y, Me))
    End Sub
    Private Sub SegnalaMouseDoubleClick(ByVal pf As G2dPunto)
        RaiseEvent ISCadMouseDoubleClick(Me, New ISCadMouseEventArgs(pf.x, pf.y, Me))
    End Sub
    Private Sub SegnalaMouseMove(ByVal pf As G2dPunto)
        RaiseEvent ISCadMouseMove(Me, New ISCadMouseEventArgs(pf.x, pf.y, Me))
    End Sub
    Private Sub SegnalaMouseMove(ByVal pf As G2dPunto, ByVal pr As G2dPunto)
        RaiseEvent ISCadMouseMove(Me, New ISCadMouseEventArgs(pf.x, pf.y, pr.x, pr.y, Me))
    End Sub
    Private Sub SegnalaMouseLine(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto)
        RaiseEvent ISCadMouseLine(Me, New ISCadMouse2EventArgs(p0.x, p0.y, p1.x, p1.y, Me))
    End Sub
    Private Sub SegnalaMouseRect(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto)
        RaiseEvent ISCadMouseRect(Me, New ISCadMouse2EventArgs(p0.x, p0.y, p1.x, p1.y, Me))
    End Sub
    Private Sub SegnalaMousePoli(ByVal p As G2dInsPunti)
        RaiseEvent ISCadMousePoli(Me, New ISCadMouseNEventArgs(p, Me))
    End Sub
    Private Sub SegnalaMouseVista()
        RaiseEvent ISCadMouseVista(Me, EventArgs.Empty)
    End Sub

#End Region

#Region "Gestione eventi"

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Paints from the buffer only. The base OnPaint is not called, so no Paint event is
        ' raised.
        DisegnaTutto(e.Graphics)
    End Sub
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ' The buffer must be reallocated at the new size before it is refilled; otherwise the fill
        ' would use the old size.
        RidimensionaBuffer()
        Ridisegna(True, True)
    End Sub
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        ' Same button-and-mode test as OnMouseDown, so only the release that ends a view drag is
        ' handled. Releasing capture triggers OnMouseCaptureChanged, which clears m_mt.
        If e.Button = MouseButtons.Left And (m_mm = ModoMouse.VistaTrasla Or m_mm = ModoMouse.VistaZoom) Or
            e.Button = MouseButtons.Middle And m_mm = ModoMouse.Normale Then
            If m_dsltz Then
                Ridisegna(True, True)
            End If
            Me.Capture = False
        End If
    End Sub
    ''' <summary>
    ''' A left press in the normal mode is signalled as a click, with the trapped point (the
    ''' pointer's own real point when the trap is off or catches nothing). A left press in a pan or
    ''' zoom mode, or a middle press in the normal mode, captures the mouse to drag the view;
    ''' OnMouseUp ends the drag.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        ' Keeping the previous button lets OnDoubleClick recognise two middle presses in a row.
        m_mb0 = m_mb1
        m_mb1 = e.Button
        If e.Button = MouseButtons.Left And (m_mm = ModoMouse.VistaTrasla Or m_mm = ModoMouse.VistaZoom) Or
            e.Button = MouseButtons.Middle And m_mm = ModoMouse.Normale Then
            m_mp0 = e.Location
            m_mp1 = e.Location
            m_mt = True
            Me.Capture = True
        ElseIf e.Button = MouseButtons.Left And m_mm = ModoMouse.Normale Then
            ' The trap is refreshed at the press point, so PuntoTrappola returns the candidate
            ' under the pointer.
            If m_trap.Opzioni.Attiva Then CalcolaTrappola(e.X, e.Y)
            SegnalaMouseClick(CadPuntoFoglioDaForm(e.X, e.Y), PuntoTrappola(e.X, e.Y))
        End If
    End Sub
    ''' <summary>
    ''' During a drag the view follows the pointer (zoom mode: each pixel upward multiplies the
    ''' zoom by 1.01 about the pressed point). Otherwise the trap follows the pointer and the move
    ''' is signalled with the trapped point, as a click is.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If m_mt Then
            If m_mm = ModoMouse.VistaZoom Then
                ' The zoom changes relative to the previous event. Moving up 10 pixels multiplies
                ' it by 1.01^10, about 1.105, with the pressed point m_mp0 as the centre.
                CadVistaScala(m_mp0.X, m_mp0.Y, CadZoom * 1.01 ^ (m_mp1.Y - e.Y))
            Else
                ' Pan deltas are taken from the previous event's position, not from the press.
                CadVistaTrasla(e.X - m_mp1.X, e.Y - m_mp1.Y)
            End If
            m_mp1 = e.Location
            Exit Sub
        End If
        ' The projection points wait for the pointer to rest (c_tim_Tick).
        m_ptnr = 0
        If m_trap.Opzioni.Attiva Then
            CalcolaTrappola(e.X, e.Y)
            ' Only an invalidate is needed, because trap markers are painted over the buffer.
            Invalidate()
        End If
        SegnalaMouseMove(CadPuntoFoglioDaForm(e.X, e.Y), PuntoTrappola(e.X, e.Y))
    End Sub
    Private Function PuntoTrappola(ByVal x As Integer, ByVal y As Integer) As G2dPunto
        ' Uses the trap as last computed, without recomputing it. The callers recompute it first
        ' when the trap is active.
        If m_trap.Opzioni.Attiva AndAlso m_trap.Numero > 0 AndAlso m_trap.Intrappolato(0) Then Return m_trap(0)
        Return CadPuntoRealeDaForm(x, y)
    End Function
    Protected Overrides Sub OnMouseCaptureChanged(ByVal e As EventArgs)
        ' Ends a drag whenever capture is lost, whether by release, Escape or a mode change. A
        ' non-default cursor is disposed before the default one is restored.
        MyBase.OnMouseCaptureChanged(e)
        If m_mt Then
            If Me.Cursor IsNot Cursors.Default Then
                Me.Cursor.Dispose()
            End If
            Me.Cursor = Cursors.Default
            m_mt = False
        End If
    End Sub
    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
        ' Two middle presses fit the view to the control with the stored margin. With
        ' CadMostraInfoMouse on, a left double-click looks for an element within 10 sheet units of
        ' the pointer. The tooltip shows its info, else its name, else the coordinate summary, and
        ' changes only when the text differs.
        MyBase.OnDoubleClick(e)
        If m_mm <> ModoMouse.Normale AndAlso m_mm <> ModoMouse.VistaTrasla AndAlso m_mm <> ModoMouse.VistaZoom Then Exit Sub
        If m_mb0 = MouseButtons.Middle AndAlso m_mb1 = MouseButtons.Middle Then
            CadVistaOttimizza()
        ElseIf m_mb1 = MouseButtons.Left Then
            Dim pm As Point = PointToClient(MousePosition)
            Dim pf As G2dPunto = CadPuntoFoglioDaForm(pm.X, pm.Y)
            If m_vti Then
                Dim sn As String = String.Empty
                Dim si As String = String.Empty
                m_cad.RicercaInfoDaPunto(pf, 10.0, m_bgdis, sn, si)
                If si.Length > 0 Then
                    If String.Compare(c_ttip.GetToolTip(Me), si) <> 0 Then
                        c_ttip.SetToolTip(Me, si)
                    End If
                ElseIf sn.Length > 0 Then
                    If String.Compare(c_ttip.GetToolTip(Me), sn) <> 0 Then
                        c_ttip.SetToolTip(Me, sn)
                    End If
                ElseIf String.Compare(c_ttip.GetToolTip(Me), InfoPunto(pm.X, pm.Y)) <> 0 Then
                    c_ttip.SetToolTip(Me, InfoPunto(pm.X, pm.Y))
                End If
            End If
            SegnalaMouseDoubleClick(pf)
        End If
    End Sub
    Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
        ' Each wheel step zooms by a factor of 1.1: from zoom 2, one step up gives 2.2 and one
        ' step down about 1.818. The pointer is the centre when inside the client, otherwise the
        ' control's centre.
        MyBase.OnMouseWheel(e)
        If m_mm = ModoMouse.Normale Or m_mm = ModoMouse.VistaTrasla Or m_mm = ModoMouse.VistaZoom Then
            Dim z As Double = CadZoom
            If e.Delta < 0 Then
                If ClientRectangle.Contains(e.Location) Then
                    CadVistaScala(e.Location.X, e.Location.Y, z / 1.1)
                Else
                    CadVistaScala(z / 1.1)
                End If
                SegnalaMouseVista()
            ElseIf e.Delta > 0 Then
                If ClientRectangle.Contains(e.Location) Then
                    CadVistaScala(e.Location.X, e.Location.Y, z * 1.1)
                Else
                    CadVistaScala(z * 1.1)
                End If
                SegnalaMouseVista()
            End If
        End If
    End Sub
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        ' Escape (character 27) cancels a view drag by repainting and releasing capture.
        If m_mt And Asc(e.KeyChar) = 27 Then
            CadFormRidisegna()
            Me.Capture = False
        End If
    End Sub
    Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
        MyBase.OnBackColorChanged(e)
        ' The ARGB comparison stops a write-back loop with CadImpostaDisegno and CadColoreSfondo,
        ' which set BackColor from the drawing's colour.
        If m_cad.ColoreSfondo.ToArgb <> Me.BackColor.ToArgb Then
            m_cad.ColoreSfondo = Me.BackColor
            Ridisegna(True, False)
        End If
    End Sub
    Protected Overrides Sub OnBackgroundImageChanged(ByVal e As EventArgs)
        MyBase.OnBackgroundImageChanged(e)
        ' The image is copied once, using the buffer's Graphics, and RiempiBuffer draws that copy.
        ' Any previous copy is disposed first.
        If m_bgb IsNot Nothing Then
            m_bgb.Dispose()
            m_bgb = Nothing
        End If
        If Me.BackgroundImage IsNot Nothing Then
            m_bgb = WGdi.CopiaImmagine(Me.BackgroundImage, m_bg.Graphics)
        End If
        Ridisegna(True, False)
    End Sub
    Protected Overrides Sub OnBackgroundImageLayoutChanged(ByVal e As EventArgs)
        MyBase.OnBackgroundImageLayoutChanged(e)
        Ridisegna(True, False)
    End Sub

    Private Sub c_tim_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles c_tim.Tick
        ' Each tick while the pointer rests adds one to the count, and OnMouseMove resets it to
        ' zero. After 8 ticks the projection points at the pointer are toggled. On a change, the
        ' buffer and trap are painted straight to the screen and the count set to -1, so the same
        ' rest does not toggle again. A drag or suspended drawing restarts the count.
        If m_ptat Then
            If m_ptnr = -1 Then Exit Sub
            If m_mt OrElse m_sr Then
                m_ptnr = 0
                Exit Sub
            End If
            m_ptnr = m_ptnr + 1
            If m_ptnr >= 8 Then
                m_ptnr = 0
                Dim pm As Point = PointToClient(MousePosition)
                If AggiornaPuntiProiezione(pm.X, pm.Y) Then
                    Dim og As Graphics = CreateGraphics()
                    DisegnaBuffer(og)
                    DisegnaTrappola(og)
                    og.Dispose()
                    m_ptnr = -1
                End If
            End If
        End If
    End Sub

    Private Sub m_cad_liv_LivelliResettati(ByVal sender As Object, ByVal e As EventArgs) Handles m_cad_liv.LivelliResettati
        ' Level changes can remove the elements that trap points came from, so the trap and
        ' projection points are cleared before the refill.
        m_trap.Svuota()
        EliminaPuntiProiezione()
        Ridisegna(True, False)
    End Sub
    Private Sub m_cad_liv_LivelloEliminato(ByVal sender As Object, ByVal e As ICadLivelli.LivelloEliminatoEventArgs) Handles m_cad_liv.LivelloEliminato
        m_trap.Svuota()
        EliminaPuntiProiezione()
        Ridisegna(True, False)
    End Sub
    Private Sub m_cad_liv_LivelliScambiati(ByVal sender As Object, ByVal e As ICadLivelli.LivelliScambiatiEventArgs) Handles m_cad_liv.LivelliScambiati
        m_trap.Svuota()
        EliminaPuntiProiezione()
        Ridisegna(True, False)
    End Sub
    Private Sub m_cad_liv_StatoModificato(ByVal sender As Object, ByVal e As ICadLivelli.StatoModificatoEventArgs) Handles m_cad_liv.StatoModificato
        ' Only visibility or selectability changes affect the picture, so other state changes do
        ' not refill.
        If e.StatoVisibileModificato() Or e.StatoSelezionabileModificato() Then
            Ridisegna(True, False)
        End If
    End Sub
    Private Sub m_cad_liv_LivelliResettati1(ByVal sender As Object, ByVal e As EventArgs) Handles m_cad_liv.LivelliResettati
        Ridisegna(True, False)
    End Sub
    Private Sub m_cad_ts_StileEliminato(ByVal sender As Object, ByVal e As ICadStili.StileEliminatoEventArgs) Handles m_cad_ts.StileEliminato
        ' Style changes alter how elements look, so each style event refills the buffer.
        Ridisegna(True, False)
    End Sub
    Private Sub m_cad_ts_StileModificato(ByVal sender As Object, ByVal e As ICadStili.StileModificatoEventArgs) Handles m_cad_ts.StileModificato
        Ridisegna(True, False)
    End Sub
    Private Sub m_cad_ts_StiliResettati(ByVal sender As Object, ByVal e As EventArgs) Handles m_cad_ts.StiliResettati
        Ridisegna(True, False)
    End Sub

    ' Inizializzazione
    Private Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        ' Drawing is suspended while the designer initialises the control. EndInit resumes it with
        ' a single refill and refresh.
        CadSospendiDisegno = True
    End Sub
    Private Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        CadSospendiDisegno = False
    End Sub

#End Region

#Region "Argomenti degli eventi"

    Partial Public Class ISCadMouseEventArgs
        Inherits System.EventArgs
        ''' <summary>
        ''' The coordinates come in four systems: pixel, designer, sheet and real. The m_tr fields
        ''' hold the same four for the trapped point and are set only by the trapped constructor.
        ''' </summary>
        Private m_p As Point
        Private m_d As G2dPunto
        Private m_f As G2dPunto
        Private m_r As G2dPunto
        Private m_tr_att As Boolean
        Private m_tr_p As Point
        Private m_tr_d As G2dPunto
        Private m_tr_f As G2dPunto
        Private m_tr_r As G2dPunto
        ''' <summary>
        ''' Punto del foglio (xf, yf) espresso anche in pixel, coordinate del disegnatore e reali
        ''' (senza trappola).
        ''' </summary>
        Public Sub New(ByVal xf As Double, ByVal yf As Double, ByVal f As CtrMiniCad)
            ' The pixel is computed first, and the designer and real points derive from it. They
            ' therefore carry the rounding to whole pixels and can differ slightly from the exact
            ' sheet point.
            m_f = New G2dPunto(xf, yf)
            m_p = f.CadPuntoFormDaFoglio(xf, yf)
            m_d = f.CadPuntoDisegnatoreDaForm(m_p.X, m_p.Y)
            m_r = f.CadPuntoRealeDaForm(m_p.X, m_p.Y)
            m_tr_att = False
        End Sub
        ''' <summary>
        ''' Come sopra, con il punto reale (xr, yr) catturato dalla trappola.
        ''' </summary>
        Public Sub New(ByVal xf As Double, ByVal yf As Double, ByVal xr As Double, ByVal yr As Double, ByVal f As CtrMiniCad)
            ' The plain constructor runs first. The trapped real point then goes to pixels and
            ' back to designer and sheet coordinates, again through whole pixels.
            Me.New(xf, yf, f)
            m_tr_att = True
            m_tr_r = New G2dPunto(xr, yr)
            m_tr_p = f.CadPuntoFormDaReale(xr, yr)
            m_tr_d = f.CadPuntoDisegnatoreDaForm(m_tr_p.X, m_tr_p.Y)
            m_tr_f = f.CadPuntoFoglioDaForm(m_tr_p.X, m_tr_p.Y)
        End Sub
        Public ReadOnly Property PuntoMouse() As Point
            Get
                Return m_p
            End Get
        End Property
        Public ReadOnly Property PuntoDisegnatore() As G2dPunto
            Get
                Return m_d
            End Get
        End Property
        Public ReadOnly Property PuntoFoglio() As G2dPunto
            Get
                Return m_f
            End Get
        End Property
        Public ReadOnly Property PuntoReale() As G2dPunto
            Get
                Return m_r
            End Get
        End Property
        ''' <summary>
        ''' False after the single-point constructor; the Trappola properties then hold their
        ''' unassigned values.
        ''' </summary>
        Public ReadOnly Property Trappola() As Boolean
            Get
                Return m_tr_att
            End Get
        End Property
        Public ReadOnly Property TrappolaPuntoMouse() As Point
            Get
                Return m_tr_p
            End Get
        End Property
        Public ReadOnly Property TrappolaPuntoDisegnatore() As G2dPunto
            Get
                Return m_tr_d
            End Get
        End Property
        Public ReadOnly Property TrappolaPuntoFoglio() As G2dPunto
            Get
                Return m_tr_f
            End Get
        End Property
        Public ReadOnly Property TrappolaPuntoReale() As G2dPunto
            Get
                Return m_tr_r
            End Get
        End Property
    End Class

    Partial Public Class ISCadMouse2EventArgs
        Inherits System.EventArgs
        Private m_p0 As Point
        Private m_d0 As G2dPunto
        Private m_f0 As G2dPunto
        Private m_r0 As G2dPunto
        Private m_p1 As Point
        Private m_d1 As G2dPunto
        Private m_f1 As G2dPunto
        Private m_r1 As G2dPunto
        ''' <summary>
        ''' Due punti del foglio (xf0, yf0) e (xf1, yf1), espressi anche in pixel, coordinate del
        ''' disegnatore e reali.
        ''' </summary>
        Public Sub New(ByVal xf0 As Double, ByVal yf0 As Double, ByVal xf1 As Double, ByVal yf1 As Double, ByVal f As CtrMiniCad)
            ' Both points follow the same pixel-first derivation as the single-point args.
            m_f0 = New G2dPunto(xf0, yf0)
            m_p0 = f.CadPuntoFormDaFoglio(xf0, yf0)
            m_d0 = f.CadPuntoDisegnatoreDaForm(m_p0.X, m_p0.Y)
            m_r0 = f.CadPuntoRealeDaForm(m_p0.X, m_p0.Y)
            m_f1 = New G2dPunto(xf1, yf1)
            m_p1 = f.CadPuntoFormDaFoglio(xf1, yf1)
            m_d1 = f.CadPuntoDisegnatoreDaForm(m_p1.X, m_p1.Y)
            m_r1 = f.CadPuntoRealeDaForm(m_p1.X, m_p1.Y)
        End Sub
        Public ReadOnly Property PuntoMouse0() As Point
            Get
                Return m_p0
            End Get
        End Property
        Public ReadOnly Property PuntoDisegnatore0() As G2dPunto
            Get
                Return m_d0
            End Get
        End Property
        Public ReadOnly Property PuntoFoglio0() As G2dPunto
            Get
                Return m_f0
            End Get
        End Property
        Public ReadOnly Property PuntoReale0() As G2dPunto
            Get
                Return m_r0
            End Get
        End Property
        Public ReadOnly Property PuntoMouse1() As Point
            Get
                Return m_p1
            End Get
        End Property
        Public ReadOnly Property PuntoDisegnatore1() As G2dPunto
            Get
                Return m_d1
            End Get
        End Property
        Public ReadOnly Property PuntoFoglio1() As G2dPunto
            Get
                Return m_f1
            End Get
        End Property
        Public ReadOnly Property PuntoReale1() As G2dPunto
            Get
                Return m_r1
            End Get
        End Property
    End Class

    Public Class ISCadMouseNEventArgs
        Inherits System.EventArgs
        Private m_p() As Point
        Private m_d As G2dInsPunti
        Private m_f As G2dInsPunti
        Private m_r As G2dInsPunti
        Public Sub New(ByVal p As G2dInsPunti, ByVal f As CtrMiniCad)
            ' The pixel array is sized from p.Numero, so an empty set gives empty collections. The
            ' sheet points come from p.Clone(), and each pixel, designer and real point is derived
            ' pixel-first, as in the other args.
            ReDim m_p(p.Numero - 1)
            m_d = New G2dInsPunti()
            m_f = New G2dInsPunti()
            m_r = New G2dInsPunti()
            m_f = p.Clone()
            For i As Integer = 0 To m_f.Numero - 1
                m_p(i) = f.CadPuntoFormDaFoglio(m_f(i).x, m_f(i).y)
                m_d.Aggiungi(f.CadPuntoDisegnatoreDaForm(m_p(i).X, m_p(i).Y))
                m_r.Aggiungi(f.CadPuntoRealeDaForm(m_p(i).X, m_p(i).Y))
            Next
        End Sub
        ''' <summary>
        ''' This is the default property, so args(i) gives the i-th pixel point.
        ''' </summary>
        Default Public ReadOnly Property PuntoMouse(ByVal i As Integer) As Point
            Get
                Return m_p(i)
            End Get
        End Property
        Public ReadOnly Property PuntoDisegnatore(ByVal i As Integer) As G2dPunto
            Get
                Return m_d(i)
            End Get
        End Property
        Public ReadOnly Property PuntoFoglio(ByVal i As Integer) As G2dPunto
            Get
                Return m_f(i)
            End Get
        End Property
        Public ReadOnly Property PuntoReale(ByVal i As Integer) As G2dPunto
            Get
                Return m_r(i)
            End Get
        End Property
    End Class

#End Region

End Class
