' A Windows Forms panel that holds two lists of clickable areas, circles and rectangles, draws
' them over its background and hit-tests them against the mouse. Area coordinates are either panel
' client pixels or background-image pixels. Mouse points are mapped into area space for
' hit-testing, and area bounds are mapped back to client space for drawing and invalidation. Mouse
' moves record the hovered area's kind and index in shared fields, which both OnPaint and the
' click event read. Each area keeps a back-reference to the panel and calls it on every change,
' and the owning collections set that reference on every item they receive.
Imports System
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.ComponentModel.Design.Serialization
Imports System.Reflection
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.Runtime.Serialization

''' <summary> Estensione dell'oggetto System.Windows.Forms.Panel che permette
'''           di associare ad una qualsiasi area rettangolare o circolare
'''           del proprio Client un'azione (es. disegnando un'immagine sullo
'''           sfondo del Pannello) ed un'area HotSpot cliccabile al click
'''           del Mouse </summary>
''' <remarks></remarks>
<DefaultEvent("ISPanMouseClick")> _
Partial Public Class CtrPanMappaImmagine
    Inherits System.Windows.Forms.Panel

    ''' <summary>
    ''' Raised on a click only when the last mouse move left an area hovered; the arguments carry
    ''' the click point in client coordinates plus the kind, index and name of that area.
    ''' </summary>
    Public Event ISPanMouseClick(ByVal sender As Object, ByVal e As ISPanMouseClickEventArgs)

    ''' <summary>
    ''' Suspension flag shared by PanSospendiDisegno, RiprendiDisegno and OnPaint; while True,
    ''' OnPaint skips every area and only the base panel painting runs.
    ''' </summary>
    Private m_sr As Boolean

    Public Sub New()
        MyBase.New()

        ' Painting is suspended while the fields are set up and resumed at the end, which clears
        ' the flag and invalidates the whole panel once.
        PanSospendiDisegno = True

        InitializeComponent()

        m_mda = VisualizzazioneAree.Sempre
        m_sra = RiferimentoAree.Immagine

        ' Both collections are created bound to this panel, so every area added through them gets
        ' the panel reference and reports its changes back.
        m_acer = New ACerchi(Me)
        m_aret = New ARettangoli(Me)
        ' No area is hovered yet; Nessuno with index -1 is the "nothing" pair that the drawing and
        ' click paths check before indexing a collection.
        m_taa = TipoArea.Nessuno
        m_iaa = -1

        PanSospendiDisegno = False
    End Sub

#Region " Rinfresco "

    ''' <summary> Disegna tutte le aree nello stato indicato,
    '''           se diverso dalle attuali </summary>
    ''' <param name="s"></param>
    ''' <remarks></remarks>
    Public Sub PanAssegnaStato(ByVal s As StatoArea)
        ' Collects the bounds of each area whose state changes; the region is passed to the
        ' invalidate at the end and then disposed.
        Dim r As New Region

        ' Area drawing is suspended while states are changed one by one; each Stato setter also
        ' notifies the panel, and the resume step below runs once after all areas are updated.
        PanSospendiDisegno = True

        For i = 0 To m_acer.Count - 1
            If m_acer.Item(i).Stato <> s Then
                Me.m_acer.Item(i).Stato = s
                ' LimitiArea returns client-space bounds already widened by 2 pixels, so the union
                ' covers the outline stroke too.
                r.Union(LimitiArea(TipoArea.Circolare, i))
            End If
        Next

        For i = 0 To m_aret.Count - 1
            If m_aret.Item(i).Stato <> s Then
                Me.m_aret.Item(i).Stato = s
                r.Union(LimitiArea(TipoArea.Rettangolare, i))
            End If
        Next

        RiprendiDisegno(r)
        r.Dispose()
    End Sub

    ''' <summary> Disegna tutte le aree del tipo indicato,
    '''           nello stato indicato, se diverso dalle attuali </summary>
    ''' <param name="t"></param>
    ''' <param name="s"></param>
    ''' <remarks></remarks>
    Public Sub PanAssegnaStato(ByVal t As TipoArea, ByVal s As StatoArea)
        Dim r As New Region

        PanSospendiDisegno = True

        ' Passing Nessuno matches neither case, so no area changes and only the resume step runs.
        Select Case t
            Case TipoArea.Circolare
                For i = 0 To m_acer.Count - 1
                    If m_acer.Item(i).Stato <> s Then
                        Me.m_acer.Item(i).Stato = s
                        r.Union(LimitiArea(TipoArea.Circolare, i))
                    End If
                Next
            Case TipoArea.Rettangolare
                For i = 0 To m_aret.Count - 1
                    If m_aret.Item(i).Stato <> s Then
                        Me.m_aret.Item(i).Stato = s
                        r.Union(LimitiArea(TipoArea.Rettangolare, i))
                    End If
                Next
        End Select

        RiprendiDisegno(r)
        r.Dispose()
    End Sub

    ''' <summary> Disegna tutte le aree con l'indicato Nome,
    '''           nello stato indicato, se diverso dalle attuali </summary>
    ''' <remarks></remarks>
    Public Sub PanAssegnaStato(ByVal nome As String, ByVal s As StatoArea)
        Dim r As New Region

        PanSospendiDisegno = True

        For i = 0 To m_acer.Count - 1
            ' Only areas whose Nome equals the given name are touched; several areas may share a
            ' name, and each of them changes.
            If m_acer.Item(i).Nome = nome Then
                If m_acer.Item(i).Stato <> s Then
                    Me.m_acer.Item(i).Stato = s
                    r.Union(LimitiArea(TipoArea.Circolare, i))
                End If
            End If
        Next

        For i = 0 To m_aret.Count - 1
            If m_aret.Item(i).Nome = nome Then
                If m_aret.Item(i).Stato <> s Then
                    Me.m_aret.Item(i).Stato = s
                    r.Union(LimitiArea(TipoArea.Rettangolare, i))
                End If
            End If
        Next

        RiprendiDisegno(r)
        r.Dispose()
    End Sub

    ''' <summary> Disegna tutte le aree del tipo indicato e con l'indicato Nome,
    '''           nello stato indicato, se diverso dalle attuali </summary>
    ''' <remarks></remarks>
    Public Sub PanAssegnaStato(ByVal t As TipoArea, ByVal nome As String, ByVal s As StatoArea)
        Dim r As New Region

        PanSospendiDisegno = True

        ' Combines the type filter with the name filter; areas of the other type are left alone
        ' even when their name matches.
        Select Case t
            Case TipoArea.Circolare
                For i = 0 To m_acer.Count - 1
                    If m_acer.Item(i).Nome = nome Then
                        If m_acer.Item(i).Stato <> s Then
                            Me.m_acer.Item(i).Stato = s
                            r.Union(LimitiArea(TipoArea.Circolare, i))
                        End If
                    End If
                Next
            Case TipoArea.Rettangolare
                For i = 0 To m_aret.Count - 1
                    If m_aret.Item(i).Nome = nome Then
                        If m_aret.Item(i).Stato <> s Then
                            Me.m_aret.Item(i).Stato = s
                            r.Union(LimitiArea(TipoArea.Rettangolare, i))
                        End If
                    End If
                Next
        End Select

        RiprendiDisegno(r)
        r.Dispose()
    End Sub

    ''' <summary>
    ''' Resumes painting for the whole client area; this is the path taken when PanSospendiDisegno
    ''' is set to False.
    ''' </summary>
    Private Sub RiprendiDisegno()
        m_sr = False
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Resumes painting but invalidates only the given region; False leaves child controls out of
    ''' the invalidation.
    ''' </summary>
    Private Sub RiprendiDisegno(ByVal r As Region)
        m_sr = False
        Me.Invalidate(r, False)
    End Sub

#End Region

    ''' <summary>
    ''' Display mode: Sempre draws every area, MouseSopra only the hovered one.
    ''' </summary>
    Private m_mda As VisualizzazioneAree
    ''' <summary>
    ''' Coordinate reference of the areas: background image pixels or panel client pixels.
    ''' </summary>
    Private m_sra As RiferimentoAree
    Private m_acer As ACerchi
    Private m_aret As ARettangoli
    ''' <summary>
    ''' Kind of the area currently under the mouse, updated by OnMouseMove and reset when areas are
    ''' removed.
    ''' </summary>
    Private m_taa As TipoArea
    ''' <summary>
    ''' Index of the hovered area within the collection of its kind, or -1 when none.
    ''' </summary>
    Private m_iaa As Integer

    <Category("MideVan")> _
    <Description("Metodo di visualizzazione delle aree")> _
    Public Property PanVisualizzaAree() As VisualizzazioneAree
        Get
            Return m_mda
        End Get
        Set(ByVal value As VisualizzazioneAree)
            ' Any change of display mode repaints the whole panel.
            m_mda = value
            Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Reset and ShouldSerialize follow the designer naming pattern: the property grid resets to
    ''' Sempre, and the value is written to designer code only when it differs from that default.
    ''' </summary>
    Friend Sub ResetPanVisualizzaAree()
        m_mda = VisualizzazioneAree.Sempre
        Invalidate()
    End Sub
    Friend Function ShouldSerializePanVisualizzaAree() As Boolean
        Return m_mda <> VisualizzazioneAree.Sempre
    End Function

    <Category("MideVan")> _
    <Description("Metodo di visualizzazione delle aree")> _
    Public Property PanRiferimento() As RiferimentoAree
        Get
            Return m_sra
        End Get
        Set(ByVal value As RiferimentoAree)
            ' The reference changes both hit-testing and drawn positions, so the whole panel is
            ' repainted.
            m_sra = value
            Invalidate()
        End Set
    End Property
    Friend Sub ResetPanRiferimento()
        m_sra = RiferimentoAree.Immagine
        Invalidate()
    End Sub
    Friend Function ShouldSerializePanRiferimento() As Boolean
        Return m_sra <> RiferimentoAree.Immagine
    End Function

    ''' <summary>
    ''' Content visibility makes the designer serialize the areas inside the collection instead of
    ''' assigning a new collection object.
    ''' </summary>
    <Category("MideVan")> _
    <Description("Aree circolari")> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public Property PanAreeCircolari() As ACerchi
        Get
            Return m_acer
        End Get
        Set(ByVal value As ACerchi)
            ' The incoming collection, and through its Pannello setter every area in it, is bound
            ' to this panel before it replaces the old one.
            value.Pannello = Me
            m_acer = value
            Invalidate()
        End Set
    End Property

    <Category("MideVan")> _
    <Description("Aree rettangolari")> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> _
    Public Property PanAreeRettangolari() As ARettangoli
        Get
            Return m_aret
        End Get
        Set(ByVal value As ARettangoli)
            value.Pannello = Me
            m_aret = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the grid and designer code; a runtime switch for batching changes. Setting True
    ''' only raises the flag, setting False clears it and invalidates the whole panel.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property PanSospendiDisegno() As Boolean
        Get
            Return m_sr
        End Get
        Set(ByVal value As Boolean)
            If value Then
                m_sr = True
            Else
                RiprendiDisegno()
            End If
        End Set
    End Property


    ''' <summary>
    ''' Maps a client point into area coordinates for hit-testing. With Pannello the point is
    ''' returned unchanged; with Immagine and no background image it becomes Point.Empty. None, Zoom
    ''' and any other layout leave it unchanged.
    ''' </summary>
    Private Function PuntoPerAree(ByVal p As Point) As Point
        If m_sra = RiferimentoAree.Pannello Then Return p

        Dim scrim As Image = BackgroundImage
        If scrim Is Nothing Then Return Point.Empty
        Dim sall As Size = scrim.Size
        Dim sac As Size = ClientSize
        Select Case BackgroundImageLayout
            Case ImageLayout.None, ImageLayout.Zoom
                Return p
            Case ImageLayout.Tile
                ' Tile repeats the image, so the remainder folds a point in any tile back onto the
                ' first: client (450,130) with a 200x100 image gives (50,30).
                Return New Point(p.X Mod sall.Width, p.Y Mod sall.Height)
            Case ImageLayout.Center
                ' Center: a 400x300 client with a 200x100 image gives an offset of (100,100), so
                ' client (150,120) maps to (50,20). Integer division matches the offset
                ' ParametriRiferimento uses for drawing.
                Return New Point(p.X - (sac.Width - sall.Width) \ 2, p.Y - (sac.Height - sall.Height) \ 2)
            Case ImageLayout.Stretch
                ' Stretch scales by image size over client size in double precision, then rounds:
                ' 400x300 client, 200x100 image, client (100,150) maps to (50,50).
                Return New Point(Convert.ToInt32(CDbl(p.X * sall.Width) / sac.Width), Convert.ToInt32(CDbl(p.Y * sall.Height) / sac.Height))
            Case Else
                Return p
        End Select
    End Function

    ''' <summary>
    ''' Reverse of PuntoPerAree for drawing: returns offset and scale so that an area coordinate v
    ''' is drawn at d + v * sc. It stays at the identity (0,0,1,1) for Pannello, no image, or any
    ''' layout other than Center and Stretch.
    ''' </summary>
    Private Sub ParametriRiferimento(ByRef dx As Int32, ByRef dy As Int32, ByRef scx As Single, ByRef scy As Single)
        dx = 0
        dy = 0
        scx = 1
        scy = 1

        If m_sra = RiferimentoAree.Pannello Then Return

        Dim scrim As Image = BackgroundImage
        If scrim Is Nothing Then Return
        Dim sall As Size = scrim.Size
        Dim sac As Size = ClientSize
        Select Case BackgroundImageLayout
            Case ImageLayout.Center
                dx = (sac.Width - sall.Width) \ 2
                dy = (sac.Height - sall.Height) \ 2
            Case ImageLayout.Stretch
                ' With a 400x300 client over a 200x100 image, scx = 2 and scy = 3, so image point
                ' (50,50) is drawn at (100,150), reversing the Stretch mapping in PuntoPerAree;
                ' 1.0F forces floating-point division.
                scx = 1.0F * sac.Width / sall.Width
                scy = 1.0F * sac.Height / sall.Height
        End Select
    End Sub

    ''' <summary>
    ''' Hit-test: circles are searched before rectangles, each list from index 0, so among
    ''' overlapping areas the first circle wins, then the first rectangle. State is not checked, so
    ''' Nascosto areas are still found. Nothing found leaves Nessuno and -1.
    ''' </summary>
    Private Sub CercaArea(ByVal p As Point, ByRef tip As TipoArea, ByRef ind As Int32)
        tip = TipoArea.Nessuno
        ind = -1

        p = PuntoPerAree(p)

        For i = 0 To Me.m_acer.Numero - 1
            If m_acer(i).PuntoInterno(p) Then
                tip = TipoArea.Circolare
                ind = i
                Exit Sub
            End If
        Next

        For i = 0 To Me.m_aret.Numero - 1
            If m_aret(i).PuntoInterno(p) Then
                tip = TipoArea.Rettangolare
                ind = i
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Client-space bounding box of one area, widened by 2 pixels per side so an invalidate also
    ''' covers the outline, which straddles the edge. A kind of Nessuno returns Rectangle.Empty.
    ''' </summary>
    Private Function LimitiArea(ByVal tip As TipoArea, ByVal ind As Integer) As Rectangle
        Dim dx, dy As Int32
        Dim scx, scy As Single
        ParametriRiferimento(dx, dy, scx, scy)
        Dim r As Rectangle = Rectangle.Empty
        Select Case tip
            Case TipoArea.Circolare
                r = Me.m_acer(ind).Limiti(dx, dy, scx, scy)
                r.Inflate(2, 2)
            Case TipoArea.Rettangolare
                r = Me.m_aret(ind).Limiti(dx, dy, scx, scy)
                r.Inflate(2, 2)
        End Select
        Return r
    End Function

    ''' <summary>
    ''' Draws a single area for MouseSopra mode; the caller passes the hovered pair, so the matching
    ''' index gets the Attiva look and any other index its own stored state.
    ''' </summary>
    Private Sub DisegnaArea(ByVal g As Graphics, ByVal tip As TipoArea, ByVal ind As Integer)
        If tip = TipoArea.Nessuno Then Exit Sub
        If ind < 0 Then Exit Sub

        Dim dx, dy As Int32
        Dim scx, scy As Single
        ParametriRiferimento(dx, dy, scx, scy)

        Select Case tip
            Case TipoArea.Circolare
                If ind = m_iaa Then
                    m_acer(ind).Disegna(g, StatoArea.Attiva, dx, dy, scx, scy)
                Else
                    m_acer(ind).Disegna(g, dx, dy, scx, scy)
                End If
            Case TipoArea.Rettangolare
                If ind = m_iaa Then
                    m_aret(ind).Disegna(g, StatoArea.Attiva, dx, dy, scx, scy)
                Else
                    m_aret(ind).Disegna(g, dx, dy, scx, scy)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Draws every circle, then every rectangle, so rectangles paint over circles where they
    ''' overlap. The hovered area is drawn as Attiva whatever its own state; the rest use their
    ''' stored Stato.
    ''' </summary>
    Private Sub DisegnaAree(ByVal g As Graphics)
        Dim dx, dy As Int32
        Dim scx, scy As Single
        ParametriRiferimento(dx, dy, scx, scy)

        For i = 0 To Me.m_acer.Numero - 1
            If m_taa = TipoArea.Circolare AndAlso _
               m_iaa = i Then
                Me.m_acer(i).Disegna(g, StatoArea.Attiva, dx, dy, scx, scy)
            Else
                Me.m_acer(i).Disegna(g, dx, dy, scx, scy)
            End If
        Next

        For i = 0 To Me.m_aret.Numero - 1
            If m_taa = TipoArea.Rettangolare AndAlso _
               m_iaa = i Then
                Me.m_aret(i).Disegna(g, StatoArea.Attiva, dx, dy, scx, scy)
            Else
                Me.m_aret(i).Disegna(g, dx, dy, scx, scy)
            End If
        Next
    End Sub

    ''' <summary>
    ''' ISPanMouseClickEvent is the event's backing field and is Nothing when no handler is
    ''' attached. The hovered pair comes from the last mouse move, not from a new hit-test of the
    ''' click point.
    ''' </summary>
    Private Sub SegnalaPanMouseClick(ByVal p As Point)
        If ISPanMouseClickEvent Is Nothing Then Exit Sub

        If m_taa = TipoArea.Nessuno Then Exit Sub
        If m_iaa < 0 Then Exit Sub

        Dim n As String = String.Empty
        Select Case m_taa
            Case TipoArea.Circolare
                n = Me.m_acer(m_iaa).Nome
            Case TipoArea.Rettangolare
                n = Me.m_aret(m_iaa).Nome
        End Select
        Dim e As New ISPanMouseClickEventArgs(p, m_taa, m_iaa, n)

        ' Each handler in the invocation list is called in turn with the same arguments, which has
        ' the same effect as RaiseEvent.
        For Each h As ISPanMouseClickEventHandler In ISPanMouseClickEvent.GetInvocationList
            h(Me, e)
        Next
    End Sub

    ''' <summary>
    ''' Called by areas when a property changes and by the collections when an item is replaced;
    ''' repaints the whole panel.
    ''' </summary>
    Private Sub AreaCambiata()
        Invalidate()
    End Sub

    Private Sub AreaAggiunta()
        Invalidate()
    End Sub

    ''' <summary>
    ''' Removing an item shifts the indices of those after it, so the stored hover pair is cleared
    ''' rather than left pointing at another or a missing area.
    ''' </summary>
    Private Sub AreaEliminata()
        m_taa = TipoArea.Nessuno
        m_iaa = -1
        Invalidate()
    End Sub

    ''' <summary>
    ''' After a clear no index is valid, so hover is reset before repainting.
    ''' </summary>
    Private Sub AreeEliminate()
        m_taa = TipoArea.Nessuno
        m_iaa = -1
        Invalidate()
    End Sub

    ''' <summary>
    ''' The base call raises the Paint event for attached handlers; areas are drawn on top
    ''' afterwards unless painting is suspended.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)

        If m_sr Then Exit Sub

        Select Case m_mda
            Case VisualizzazioneAree.Sempre
                DisegnaAree(e.Graphics)
            Case VisualizzazioneAree.MouseSopra
                ' DisegnaArea returns at once when nothing is hovered, so MouseSopra then draws no
                ' area at all.
                DisegnaArea(e.Graphics, m_taa, m_iaa)
        End Select
    End Sub

    ''' <summary>
    ''' Tracks hover: when the area under the pointer changes, both the old and the new area's
    ''' bounds are invalidated so the old one loses its active fill and the new one gains it. Moving
    ''' within the same area causes no repaint.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)

        Dim tp As New TipoArea
        Dim ix As Int32 = -1
        CercaArea(e.Location, tp, ix)
        If m_taa <> tp OrElse m_iaa <> ix Then
            If m_taa <> TipoArea.Nessuno AndAlso _
               m_iaa >= 0 Then
                ' Invalidated before the fields change, because LimitiArea needs the old kind and
                ' index.
                Invalidate(LimitiArea(m_taa, m_iaa), False)
            End If
            m_taa = tp
            m_iaa = ix
            If m_taa <> TipoArea.Nessuno AndAlso _
               m_iaa >= 0 Then
                Invalidate(LimitiArea(m_taa, m_iaa), False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The base click handling runs first, then the area click is raised for the last hovered area.
    ''' </summary>
    Protected Overrides Sub OnMouseClick(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseClick(e)

        SegnalaPanMouseClick(e.Location)
    End Sub

    ''' <summary>
    ''' Read-only arguments for ISPanMouseClick; only code in this assembly can build them, since
    ''' both constructors are Friend.
    ''' </summary>
    Public Class ISPanMouseClickEventArgs

        Private m_p As Point
        Private m_taa As TipoArea
        Private m_iaa As Int32
        Private m_naa As String

        ''' <summary>
        ''' Neutral values: empty point, kind Nessuno, index -1, empty name.
        ''' </summary>
        Friend Sub New()
            MyBase.New()
            m_p = Point.Empty
            m_taa = TipoArea.Nessuno
            m_iaa = -1
            m_naa = String.Empty
        End Sub

        Friend Sub New(ByVal p As Point, ByVal taa As TipoArea, ByVal iaa As Int32, ByVal naa As String)
            m_p = p
            m_taa = taa
            m_iaa = iaa
            m_naa = naa
        End Sub

        Public ReadOnly Property PuntoMouse() As Point
            Get
                Return m_p
            End Get
        End Property

        Public ReadOnly Property Tipo() As TipoArea
            Get
                Return m_taa
            End Get
        End Property

        Public ReadOnly Property Indice() As Int32
            Get
                Return m_iaa
            End Get
        End Property

        Public ReadOnly Property Nome() As String
            Get
                Return m_naa
            End Get
        End Property
    End Class

    <Serializable()> _
    Public Enum VisualizzazioneAree
        ''' <summary>
        ''' Every area is drawn at all times.
        ''' </summary>
        Sempre
        ''' <summary>
        ''' Only the area under the mouse is drawn.
        ''' </summary>
        MouseSopra
    End Enum

    <Serializable()> _
    Public Enum RiferimentoAree
        ''' <summary>
        ''' Area coordinates are pixels of BackgroundImage, mapped through its layout.
        ''' </summary>
        Immagine
        ''' <summary>
        ''' Area coordinates are panel client pixels, used as they are.
        ''' </summary>
        Pannello
    End Enum

    <Serializable()> _
    Public Enum TipoArea
        Nessuno
        Circolare
        Rettangolare
    End Enum

    <Serializable()> _
    Public Enum StatoArea
        ''' <summary>
        ''' Outline only.
        ''' </summary>
        Normale
        ''' <summary>
        ''' Outline plus fill in the area colour.
        ''' </summary>
        Attiva
        ' Not drawn, except while the mouse is over it (drawn as Attiva).
        Nascosto
    End Enum

    ''' <summary>
    ''' Base of both area kinds: holds colours, line width, name and state, serializes them by name
    ''' and notifies the owning panel when any of them changes. Subclasses supply hit-testing,
    ''' client-space bounds and drawing.
    ''' </summary>
    <Serializable()> _
    Public MustInherit Class Area
        Implements ISerializable

        ''' <summary> Determina l'accessibilità al propritario delle istanze </summary>
        ''' <remarks></remarks>
        Protected m_pan As CtrPanMappaImmagine
        ''' <summary>
        ''' Outline pen colour.
        ''' </summary>
        Protected m_col As Color
        ''' <summary>
        ''' Fill colour, used only in the Attiva state.
        ''' </summary>
        Protected m_coa As Color
        ''' <summary>
        ''' Outline pen width in pixels.
        ''' </summary>
        Protected m_sp As Int32
        Protected m_n As String
        Protected m_s As StatoArea

        ''' <summary>
        ''' x and y are in area coordinates, already mapped by PuntoPerAree.
        ''' </summary>
        Friend MustOverride Function PuntoInterno(ByVal x As Int32, ByVal y As Int32) As Boolean
        ''' <summary>
        ''' Must return client-space bounds built from the offsets and scales of
        ''' ParametriRiferimento.
        ''' </summary>
        Friend MustOverride Function Limiti(ByVal dx As Int32, ByVal dy As Int32, ByVal scx As Single, ByVal scy As Single) As Rectangle
        Friend MustOverride Sub Disegna(ByVal g As Graphics, ByVal s As StatoArea, ByVal dx As Int32, ByVal dy As Int32, ByVal scx As Single, ByVal scy As Single)

        Protected Sub New()
            ' Parameterless construction gives a semi-transparent red outline and yellow fill, the
            ' values the Reset methods restore and ShouldSerialize compares against; no panel is
            ' bound yet.
            Me.New(Nothing, Color.FromArgb(170, 255, 0, 0), Color.FromArgb(130, 255, 255, 0), 2, String.Empty, StatoArea.Normale)
        End Sub

        Protected Sub New(ByVal pan As CtrPanMappaImmagine)
            ' Panel-bound areas created by the collections' Aggiungi and Inserisci start with an
            ' opaque black outline and yellow fill instead.
            Me.New(pan, Color.Black, Color.Yellow, 2, String.Empty, StatoArea.Normale)
        End Sub

        Protected Sub New(ByVal cl As Color, ByVal ca As Color, ByVal sp As Int32, ByVal n As String, ByVal s As StatoArea)
            Me.New(Nothing, cl, ca, sp, n, s)
        End Sub

        Protected Sub New(ByVal pan As CtrPanMappaImmagine, ByVal cl As Color, ByVal ca As Color, ByVal sp As Int32, ByVal n As String, ByVal s As StatoArea)
            m_pan = pan
            m_col = cl
            m_coa = ca
            m_sp = sp
            m_n = n
            m_s = s
        End Sub

        ''' <summary>
        ''' Deserialization rebuilds the drawing data by entry name; the panel reference is not
        ''' stored, so it stays Nothing until a collection binds the area again.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            m_pan = Nothing
            m_col = CType(info.GetValue("ColoreLinee", GetType(Color)), Color)
            m_coa = CType(info.GetValue("ColoreAree", GetType(Color)), Color)
            m_sp = info.GetInt32("SpessoreLinee")
            m_n = info.GetString("Nome")
            m_s = CType(info.GetValue("Stato", GetType(StatoArea)), StatoArea)
        End Sub

        ''' <summary>
        ''' Entry names must match those read by the deserialization constructor; subclasses add
        ''' their own entries after calling this.
        ''' </summary>
        Protected Overridable Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext) Implements ISerializable.GetObjectData
            info.AddValue("ColoreLinee", m_col, GetType(Color))
            info.AddValue("ColoreAree", m_coa, GetType(Color))
            info.AddValue("SpessoreLinee", m_sp)
            info.AddValue("Nome", m_n)
            info.AddValue("Stato", m_s, GetType(StatoArea))
        End Sub


        <Category("MideVan")> _
        <Description("Colore delle linee per il disegno")> _
        Public Property ColoreLinee() As Color
            Get
                Return m_col
            End Get
            Set(ByVal value As Color)
                ' Setters notify the panel only on a real change and only when the area is bound,
                ' so unbound areas can be edited without any repaint.
                If Not m_col.Equals(value) Then
                    m_col = value
                    If m_pan IsNot Nothing Then m_pan.AreaCambiata()
                End If
            End Set
        End Property
        Friend Sub ResetColoreLinee()
            m_col = Color.FromArgb(170, 255, 0, 0)
            If m_pan IsNot Nothing Then m_pan.AreaCambiata()
        End Sub
        ''' <summary>
        ''' Compares channel by channel with the parameterless default, so designer code includes
        ''' the colour only when it was changed.
        ''' </summary>
        Friend Function ShouldSerializeColoreLinee() As Boolean
            Return m_col.A <> 170 OrElse _
                   m_col.R <> 255 OrElse _
                   m_col.G <> 0 OrElse _
                   m_col.B <> 0
        End Function

        <Category("MideVan")> _
        <Description("Colore delle aree per il disegno")> _
        Public Property ColoreAree() As Color
            Get
                Return m_coa
            End Get
            Set(ByVal value As Color)
                If Not m_coa.Equals(value) Then
                    m_coa = value
                    If m_pan IsNot Nothing Then m_pan.AreaCambiata()
                End If
            End Set
        End Property
        Friend Sub ResetColoreAree()
            m_coa = Color.FromArgb(130, 255, 255, 0)
            If m_pan IsNot Nothing Then m_pan.AreaCambiata()
        End Sub
        Friend Function ShouldSerializeColoreAree() As Boolean
            Return m_coa.A <> 130 OrElse _
                   m_coa.R <> 255 OrElse _
                   m_coa.G <> 255 OrElse _
                   m_coa.B <> 0
        End Function

        <Category("MideVan")> _
        <Description("Spessore delle linee per il disegno")> _
        <DefaultValue(2)> _
        Public Property SpessoreLinee() As Int32
            Get
                Return m_sp
            End Get
            Set(ByVal value As Int32)
                If m_sp <> value Then
                    m_sp = value
                    If m_pan IsNot Nothing Then m_pan.AreaCambiata()
                End If
            End Set
        End Property

        <Category("MideVan")> _
        <Description("Nome dell'area")> _
        <DefaultValue("")> _
        Public Property Nome() As String
            Get
                Return m_n
            End Get
            Set(ByVal value As String)
                ' Names need not be unique; PanAssegnaStato by name affects every area that shares
                ' one.
                If m_n <> value Then
                    m_n = value
                    If m_pan IsNot Nothing Then m_pan.AreaCambiata()
                End If
            End Set
        End Property

        <Category("MideVan")> _
        <Description("Stato dell'area")> _
        Public Property Stato() As StatoArea
            Get
                Return m_s
            End Get
            Set(ByVal value As StatoArea)
                If m_s <> value Then
                    m_s = value
                    If m_pan IsNot Nothing Then m_pan.AreaCambiata()
                End If
            End Set
        End Property
        Friend Sub ResetStato()
            m_s = StatoArea.Normale
            If m_pan IsNot Nothing Then m_pan.AreaCambiata()
        End Sub
        Friend Function ShouldSerializeStato() As Boolean
            Return m_s <> StatoArea.Normale
        End Function

        ''' <summary>
        ''' Set by the collections when items are added or the collection is rebound; Friend, so it
        ''' is never shown to the designer.
        ''' </summary>
        Friend Property Pannello() As CtrPanMappaImmagine
            Get
                Return m_pan
            End Get
            Set(ByVal value As CtrPanMappaImmagine)
                m_pan = value
            End Set
        End Property

        Friend Function PuntoInterno(ByVal p As Point) As Boolean
            Return PuntoInterno(p.X, p.Y)
        End Function

        ''' <summary>
        ''' Draws with the area's own stored state; DisegnaAree uses this for each area that is not
        ''' hovered.
        ''' </summary>
        Friend Sub Disegna(ByVal g As Graphics, ByVal dx As Int32, ByVal dy As Int32, ByVal scx As Single, ByVal scy As Single)
            Disegna(g, m_s, dx, dy, scx, scy)
        End Sub

    End Class

    ''' <summary>
    ''' Circular area given by centre and radius in area coordinates.
    ''' </summary>
    <Serializable()> _
    <TypeConverter(GetType(ACerchioConverter))> _
    Public NotInheritable Class ACerchio
        Inherits Area

        Private m_c As Point
        Private m_r As Int32

        ''' <summary>
        ''' Public constructors leave the area unbound; it receives the panel when added to a
        ''' collection.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            m_c = Point.Empty
            m_r = 0
        End Sub

        Public Sub New(ByVal c As Point, ByVal r As Int32, ByVal cl As Color, ByVal ca As Color, ByVal sp As Int32, ByVal n As String, ByVal s As StatoArea)
            MyBase.New(cl, ca, sp, n, s)
            m_c = c
            m_r = r
        End Sub

        Friend Sub New(ByVal pan As CtrPanMappaImmagine)
            MyBase.New(pan)
            m_c = Point.Empty
            m_r = 0
        End Sub

        Friend Sub New(ByVal pan As CtrPanMappaImmagine, ByVal c As Point, ByVal r As Int32, ByVal cl As Color, ByVal ca As Color, ByVal sp As Int32, ByVal n As String, ByVal s As StatoArea)
            MyBase.New(pan, cl, ca, sp, n, s)
            m_c = c
            m_r = r
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            m_c = CType(info.GetValue("Centro", GetType(Point)), Point)
            m_r = info.GetInt32("Raggio")
        End Sub

        Protected Overrides Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.GetObjectData(info, context)
            info.AddValue("Centro", m_c, GetType(Point))
            info.AddValue("Raggio", m_r)
        End Sub

        <Category("MideVan")> _
        <Description("Centro dell'area, in pixel")> _
        Public Property Centro() As Point
            Get
                Return m_c
            End Get
            Set(ByVal value As Point)
                If Not m_c.Equals(value) Then
                    m_c = value
                    If m_pan IsNot Nothing Then m_pan.AreaCambiata()
                End If
            End Set
        End Property
        Friend Sub ResetCentro()
            m_c = Point.Empty
            If m_pan IsNot Nothing Then m_pan.AreaCambiata()
        End Sub
        Friend Function ShouldSerializeCentro() As Boolean
            Return Not m_c.Equals(Point.Empty)
        End Function

        <Category("MideVan")> _
        <Description("Raggio dell'area, in pixel")> _
        <DefaultValue(0)> _
        Public Property Raggio() As Int32
            Get
                Return m_r
            End Get
            Set(ByVal value As Int32)
                If m_r <> value Then
                    m_r = value
                    If m_pan IsNot Nothing Then m_pan.AreaCambiata()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Inside when the Euclidean distance from the centre is at most the radius, border
        ''' included; otherwise the function falls through and returns False. Centre (50,40), radius
        ''' 10: (56,48) is at distance 10, so it counts as inside.
        ''' </summary>
        Friend Overrides Function PuntoInterno(ByVal x As Int32, ByVal y As Int32) As Boolean
            Dim dx As Int32 = m_c.X - x
            Dim dy As Int32 = m_c.Y - y
            If Math.Sqrt(dx * dx + dy * dy) <= m_r Then Return True
        End Function

        ''' <summary>
        ''' Bounding square mapped to client space; width and height are each rounded once, then
        ''' doubled. Centre (50,40), radius 10, scx 2, scy 3, no offset gives (80,90,40,60), so
        ''' under Stretch the circle is drawn as an ellipse.
        ''' </summary>
        Friend Overrides Function Limiti(ByVal dx As Int32, ByVal dy As Int32, ByVal scx As Single, ByVal scy As Single) As Rectangle
            Dim x As Int32 = dx + Convert.ToInt32((m_c.X - m_r) * scx)
            Dim y As Int32 = dy + Convert.ToInt32((m_c.Y - m_r) * scy)
            Dim w As Int32 = 2 * Convert.ToInt32(m_r * scx)
            Dim h As Int32 = 2 * Convert.ToInt32(m_r * scy)
            Return New Rectangle(x, y, w, h)
        End Function

        ''' <summary>
        ''' Areas without a panel draw nothing. A disabled panel gets only a thin InactiveBorder
        ''' outline and no fill, whatever the state; a Nascosto area draws nothing.
        ''' </summary>
        Friend Overrides Sub Disegna(ByVal g As Graphics, ByVal s As StatoArea, ByVal dx As Int32, ByVal dy As Int32, ByVal scx As Single, ByVal scy As Single)
            If m_pan Is Nothing Then Exit Sub
            If s = StatoArea.Nascosto Then Exit Sub

            ' The outline is drawn first and the fill after it, so in Attiva the fill covers the
            ' inner half of the stroke.
            Dim r As Rectangle = Limiti(dx, dy, scx, scy)
            If m_pan.Enabled Then
                Dim pn As New Pen(m_col, m_sp)
                g.DrawEllipse(pn, r)
                pn.Dispose()
                If s = StatoArea.Attiva Then
                    Dim brs As New SolidBrush(m_coa)
                    g.FillEllipse(brs, r)
                    brs.Dispose()
                End If
            Else
                g.DrawEllipse(SystemPens.InactiveBorder, r)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Rectangular area in area coordinates.
    ''' </summary>
    <Serializable()> _
    <TypeConverter(GetType(ARettangoloConverter))> _
    Public NotInheritable Class ARettangolo
        Inherits Area

        Private m_r As Rectangle

        Public Sub New()
            MyBase.New()
            m_r = Rectangle.Empty
        End Sub

        Public Sub New(ByVal r As Rectangle, ByVal cl As Color, ByVal ca As Color, ByVal sp As Int32, ByVal n As String, ByVal s As StatoArea)
            MyBase.New(cl, ca, sp, n, s)
            m_r = r
        End Sub

        Friend Sub New(ByVal pan As CtrPanMappaImmagine)
            MyBase.New(pan)
            m_r = Rectangle.Empty
        End Sub

        Friend Sub New(ByVal pan As CtrPanMappaImmagine, ByVal r As Rectangle, ByVal cl As Color, ByVal ca As Color, ByVal sp As Int32, ByVal n As String, ByVal s As StatoArea)
            MyBase.New(pan, cl, ca, sp, n, s)
            m_r = r
        End Sub

        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            m_r = CType(info.GetValue("Rettangolo", GetType(Rectangle)), Rectangle)
        End Sub

        Protected Overrides Sub GetObjectData(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.GetObjectData(info, context)
            info.AddValue("Rettangolo", m_r, GetType(Rectangle))
        End Sub

        <Category("MideVan")> _
        <Description("Rettangolo dell'area, in pixel")> _
        Public Property Rettangolo() As Rectangle
            Get
                Return m_r
            End Get
            Set(ByVal value As Rectangle)
                If Not m_r.Equals(value) Then
                    m_r = value
                    If m_pan IsNot Nothing Then m_pan.AreaCambiata()
                End If
            End Set
        End Property
        Friend Sub ResetRettangolo()
            m_r = Rectangle.Empty
            If m_pan IsNot Nothing Then m_pan.AreaCambiata()
        End Sub
        Friend Function ShouldSerializeRettangolo() As Boolean
            Return Not m_r.Equals(Rectangle.Empty)
        End Function

        ''' <summary>
        ''' Rectangle.Contains includes the left and top edges but not the right and bottom ones:
        ''' for (10,10,20,5), (29,14) is inside and (30,12) is not.
        ''' </summary>
        Friend Overrides Function PuntoInterno(ByVal x As Int32, ByVal y As Int32) As Boolean
            Return m_r.Contains(x, y)
        End Function

        ''' <summary>
        ''' Position and size are scaled and rounded separately: (10,10,20,5) with scx 2 and scy 3
        ''' gives (20,30,40,15) before the offset is added.
        ''' </summary>
        Friend Overrides Function Limiti(ByVal dx As Int32, ByVal dy As Int32, ByVal scx As Single, ByVal scy As Single) As Rectangle
            Dim x As Int32 = dx + Convert.ToInt32(m_r.X * scx)
            Dim y As Int32 = dy + Convert.ToInt32(m_r.Y * scy)
            Dim w As Int32 = Convert.ToInt32(m_r.Width * scx)
            Dim h As Int32 = Convert.ToInt32(m_r.Height * scy)
            Return New Rectangle(x, y, w, h)
        End Function

        ''' <summary>
        ''' Same rules as the circle: nothing when unbound or Nascosto, outline then Attiva fill,
        ''' and a thin system outline when the panel is disabled.
        ''' </summary>
        Friend Overrides Sub Disegna(ByVal g As Graphics, ByVal s As StatoArea, ByVal dx As Int32, ByVal dy As Int32, ByVal scx As Single, ByVal scy As Single)
            If m_pan Is Nothing Then Exit Sub
            If s = StatoArea.Nascosto Then Exit Sub

            Dim r As Rectangle = Limiti(dx, dy, scx, scy)
            If m_pan.Enabled Then
                Dim pn As New Pen(m_col, m_sp)
                g.DrawRectangle(pn, r)
                pn.Dispose()
                If s = StatoArea.Attiva Then
                    Dim brs As New SolidBrush(m_coa)
                    g.FillRectangle(brs, r)
                    brs.Dispose()
                End If
            Else
                g.DrawRectangle(SystemPens.InactiveBorder, r)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' List of circular areas bound to one panel. The overridden Collection hooks run for each add,
    ''' insert, set, remove and clear, so every item receives the panel and the panel is told to
    ''' repaint or reset hover.
    ''' </summary>
    Public Class ACerchi
        Inherits Collection(Of ACerchio)

        Private m_pan As CtrPanMappaImmagine

        Public Sub New(ByVal pan As CtrPanMappaImmagine)
            MyBase.New()
            m_pan = pan
        End Sub

        ''' <summary>
        ''' Shadows the base indexer under a new name; assigning through it still goes through
        ''' SetItem and so binds the new item.
        ''' </summary>
        Default Public Shadows Property Cerchio(ByVal i As Int32) As ACerchio
            Get
                Return MyBase.Item(i)
            End Get
            Set(ByVal value As ACerchio)
                MyBase.Item(i) = value
            End Set
        End Property

        ''' <summary>
        ''' Same value as Count.
        ''' </summary>
        Public Overloads ReadOnly Property Numero() As Int32
            Get
                Return MyBase.Count
            End Get
        End Property

        ''' <summary>
        ''' Rebinding the collection also rebinds every item, which PanAreeCircolari relies on when
        ''' a whole collection is assigned.
        ''' </summary>
        Friend Property Pannello() As CtrPanMappaImmagine
            Get
                Return m_pan
            End Get
            Set(ByVal value As CtrPanMappaImmagine)
                m_pan = value
                For i = 0 To MyBase.Count - 1
                    MyBase.Item(i).Pannello = m_pan
                Next
            End Set
        End Property

        ''' <summary>
        ''' Adds a default circle at the origin with radius 0, already bound.
        ''' </summary>
        Public Overloads Sub Aggiungi()
            Dim a As New ACerchio(m_pan)
            MyBase.Add(a)
        End Sub

        Public Overloads Sub Aggiungi(ByVal c As Point, ByVal r As Int32, ByVal cl As Color, ByVal ca As Color, ByVal sp As Int32, ByVal n As String, ByVal s As StatoArea)
            Dim a As New ACerchio(m_pan, c, r, cl, ca, sp, n, s)
            MyBase.Add(a)
        End Sub

        ''' <summary>
        ''' Inserts a default circle at position i; the base collection rejects an index greater
        ''' than Count.
        ''' </summary>
        Public Overloads Sub Inserisci(ByVal i As Int32)
            Dim a As New ACerchio(m_pan)
            MyBase.Insert(i, a)
        End Sub

        Public Overloads Sub Elimina(ByVal i As Int32)
            MyBase.RemoveAt(i)
        End Sub

        Public Overloads Sub Svuota()
            MyBase.Clear()
        End Sub

        ''' <summary>
        ''' The replacing item is bound before it is stored.
        ''' </summary>
        Protected Overrides Sub SetItem(ByVal index As Int32, ByVal item As ACerchio)
            item.Pannello = m_pan
            MyBase.SetItem(index, item)
            If m_pan IsNot Nothing Then m_pan.AreaCambiata()
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Int32, ByVal item As ACerchio)
            item.Pannello = m_pan
            MyBase.InsertItem(index, item)
            If m_pan IsNot Nothing Then m_pan.AreaAggiunta()
        End Sub

        ''' <summary>
        ''' The base removal happens first, so the panel's hover reset and repaint see the shortened
        ''' list.
        ''' </summary>
        Protected Overrides Sub RemoveItem(ByVal index As Int32)
            MyBase.RemoveItem(index)
            If m_pan IsNot Nothing Then m_pan.AreaEliminata()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If m_pan IsNot Nothing Then m_pan.AreeEliminate()
        End Sub
    End Class

    ''' <summary>
    ''' Same binding and notification rules as ACerchi, applied to rectangles.
    ''' </summary>
    Public Class ARettangoli
        Inherits Collection(Of ARettangolo)

        Private m_pan As CtrPanMappaImmagine

        Public Sub New(ByVal pan As CtrPanMappaImmagine)
            MyBase.New()
            m_pan = pan
        End Sub

        Default Public Shadows Property Rettangolo(ByVal i As Int32) As ARettangolo
            Get
                Return MyBase.Item(i)
            End Get
            Set(ByVal value As ARettangolo)
                MyBase.Item(i) = value
            End Set
        End Property

        Public Overloads ReadOnly Property Numero() As Int32
            Get
                Return MyBase.Count
            End Get
        End Property

        Friend Property Pannello() As CtrPanMappaImmagine
            Get
                Return m_pan
            End Get
            Set(ByVal value As CtrPanMappaImmagine)
                m_pan = value
                For i = 0 To MyBase.Count - 1
                    MyBase.Item(i).Pannello = m_pan
                Next
            End Set
        End Property

        ''' <summary>
        ''' Adds an empty rectangle at the origin, already bound.
        ''' </summary>
        Public Overloads Sub Aggiungi()
            Dim r As New ARettangolo(m_pan)
            MyBase.Add(r)
        End Sub

        Public Overloads Sub Aggiungi(ByVal r As Rectangle, ByVal cl As Color, ByVal ca As Color, ByVal sp As Int32, ByVal n As String, ByVal s As StatoArea)
            Dim a As New ARettangolo(m_pan, r, cl, ca, sp, n, s)
            MyBase.Add(a)
        End Sub

        Public Overloads Sub Inserisci(ByVal i As Int32)
            Dim r As New ARettangolo(m_pan)
            MyBase.Insert(i, r)
        End Sub

        Public Overloads Sub Elimina(ByVal i As Int32)
            MyBase.RemoveAt(i)
        End Sub

        Public Overloads Sub Svuota()
            MyBase.Clear()
        End Sub

        ''' <summary>
        ''' The replacing item is bound before it is stored.
        ''' </summary>
        Protected Overrides Sub SetItem(ByVal index As Int32, ByVal item As ARettangolo)
            item.Pannello = m_pan
            MyBase.SetItem(index, item)
            If m_pan IsNot Nothing Then m_pan.AreaCambiata()
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Int32, ByVal item As ARettangolo)
            item.Pannello = m_pan
            MyBase.InsertItem(index, item)
            If m_pan IsNot Nothing Then m_pan.AreaAggiunta()
        End Sub

        ''' <summary>
        ''' The base removal happens first, so the panel's hover reset and repaint see the shortened
        ''' list.
        ''' </summary>
        Protected Overrides Sub RemoveItem(ByVal index As Int32)
            MyBase.RemoveItem(index)
            If m_pan IsNot Nothing Then m_pan.AreaEliminata()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            If m_pan IsNot Nothing Then m_pan.AreeEliminate()
        End Sub
    End Class

    ''' <summary>
    ''' Designer support for circles: String gives the property grid text, InstanceDescriptor lets
    ''' designer code recreate each circle through its public seven-argument constructor.
    ''' </summary>
    Public Class ACerchioConverter
        Inherits TypeConverter

        Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
            If destinationType Is GetType(String) Then Return True
            If destinationType Is GetType(InstanceDescriptor) Then Return True
            Return MyBase.CanConvertTo(context, destinationType)
        End Function

        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, _
                                             ByVal culture As System.Globalization.CultureInfo, _
                                             ByVal value As Object, _
                                             ByVal destinationType As System.Type _
                                             ) As Object
            If TypeOf value Is ACerchio Then
                Dim a As ACerchio = DirectCast(value, ACerchio)

                If destinationType Is GetType(String) Then
                    ' For example "Area Circolare, x=50, y=40, r=10".
                    Return String.Format("Area Circolare, x={0}, y={1}, r={2}", a.Centro.X, a.Centro.Y, a.Raggio)
                End If

                If destinationType Is GetType(InstanceDescriptor) Then
                    Dim c As ConstructorInfo
                    ' Seven slots, indices 0 to 6; the type list must match the public
                    ' constructor's parameter order exactly, otherwise GetConstructor returns
                    ' Nothing.
                    Dim o(6) As Object
                    Dim t(6) As Type
                    o(0) = a.Centro
                    t(0) = GetType(Point)
                    o(1) = a.Raggio
                    t(1) = GetType(Int32)
                    o(2) = a.ColoreLinee
                    t(2) = GetType(Color)
                    o(3) = a.ColoreAree
                    t(3) = GetType(Color)
                    o(4) = a.SpessoreLinee
                    t(4) = GetType(Int32)
                    o(5) = a.Nome
                    t(5) = GetType(String)
                    o(6) = a.Stato
                    t(6) = GetType(StatoArea)
                    c = GetType(ACerchio).GetConstructor(t)
                    Return New InstanceDescriptor(c, o)
                End If
            End If

            ' Other values and target types fall back to the base converter.
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class

    ''' <summary>
    ''' Designer support for rectangles, mirroring ACerchioConverter with the public six-argument
    ''' constructor.
    ''' </summary>
    Public Class ARettangoloConverter
        Inherits TypeConverter

        Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
            If destinationType Is GetType(String) Then Return True
            If destinationType Is GetType(InstanceDescriptor) Then Return True
            Return MyBase.CanConvertTo(context, destinationType)
        End Function

        Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, _
                                             ByVal culture As System.Globalization.CultureInfo, _
                                             ByVal value As Object, _
                                             ByVal destinationType As System.Type _
                                             ) As Object
            If TypeOf value Is ARettangolo Then
                Dim a As ARettangolo = DirectCast(value, ARettangolo)

                If destinationType Is GetType(String) Then
                    ' For example "Area Rettangolare, x=10, y=10, b=20, h=5".
                    Return String.Format("Area Rettangolare, x={0}, y={1}, b={2}, h={3}", a.Rettangolo.X, a.Rettangolo.Y, a.Rettangolo.Width, a.Rettangolo.Height)
                End If

                If destinationType Is GetType(InstanceDescriptor) Then
                    Dim c As ConstructorInfo
                    ' Six slots, indices 0 to 5, in the same order as the public constructor's
                    ' parameters.
                    Dim o(5) As Object
                    Dim t(5) As Type
                    o(0) = a.Rettangolo
                    t(0) = GetType(Rectangle)
                    o(1) = a.ColoreLinee
                    t(1) = GetType(Color)
                    o(2) = a.ColoreAree
                    t(2) = GetType(Color)
                    o(3) = a.SpessoreLinee
                    t(3) = GetType(Int32)
                    o(4) = a.Nome
                    t(4) = GetType(String)
                    o(5) = a.Stato
                    t(5) = GetType(StatoArea)
                    c = GetType(ARettangolo).GetConstructor(t)
                    Return New InstanceDescriptor(c, o)
                End If
            End If

            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class

End Class
