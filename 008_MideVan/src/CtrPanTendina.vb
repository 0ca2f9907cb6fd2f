Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.Layout

''' <summary>
''' Pannello a tendina.
''' </summary>
Partial Public Class CtrPanTendina

    ''' <summary>
    ''' Tipo di disegno.
    ''' </summary>
    <Serializable()> _
    Public Enum TipoDisegno
        ''' <summary>
        ''' Gradiente.
        ''' </summary>
        Gradiente = 0
        ''' <summary>
        ''' Stili visivi.
        ''' </summary>
        StiliVisivi = 1
    End Enum

#Region "Dichiarazioni private"
    ''' <summary>
    ''' These are the zones returned by CercaZona. Nessuna means the click was below the title bar.
    ''' </summary>
    Private Enum PanZona
        Nessuna = 0
        BarraTitolo = 1
        TastoSuGiu = 2
        TastoPiu = 3
        TastoMeno = 4
    End Enum
    ' Tipo di disegno.
    Private m_td As TipoDisegno = TipoDisegno.Gradiente
    ' Colore del testo del titolo.
    Private m_coltt As Color = Color.White
    ' Primo colore dello sfondo del titolo.
    Private m_colt0 As Color = Color.Blue
    ' Secondo colore dello sfondo del titolo.
    Private m_colt1 As Color = Color.Blue
    ' Primo colore dello sfondo.
    Private m_cols0 As Color = SystemColors.Control
    ' Secondo colore dello sfondo.
    Private m_cols1 As Color = SystemColors.Control
    ' Titolo del pannello.
    Private m_tit As String = String.Empty
    ' Allineamento del titolo.
    Private m_tita As ContentAlignment = ContentAlignment.MiddleLeft
    ' Immagine.
    Private m_img As Image = Nothing
    ' Allineamento dell'immagine.
    Private m_imga As ContentAlignment = ContentAlignment.MiddleLeft
    ' Altezza del titolo.
    Private m_ht As Integer = 20
    ' Larghezza dei tasti.
    Private m_lt As Integer = 20
    ' Stabilisce se attivare i tasti per l'aumento e la diminuzione di altezza.
    Private m_ap As Boolean = False
    ' Passo per aumento e diminuzione di altezza.
    Private m_ph As Integer = 50
    ' Stabilisce se la barra del titolo è attiva.
    Private m_bta As Boolean = True
    ' Altezza memorizzata alla chiusura.
    Private m_ape As Integer = 0
    ' Stabilisce se il pannello è aperto o chiuso.
    Private m_pe As Boolean = True
#End Region

#Region "Metodi del costruttore"
    ''' <summary>
    ''' Crea e inizializza una nuova istanza dell'oggetto <see cref="CtrPanTendina" />.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' Verifica lo stato in fase di progettazione.
        If (LicenseManager.UsageMode = LicenseUsageMode.Designtime) Then
            FlightControl.LaunchStatusCheck(Me.GetType(), Me, True)
        End If
        ' Inizializza i componenti.
        Me.InitializeComponent()
        ' Imposta la modalità di disegno.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        ' UserPaint with AllPaintingInWmPaint makes OnPaint draw everything, background included.
        ' ResizeRedraw repaints the whole control on resize, which the width-dependent gradients
        ' and right-aligned buttons need.
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.UpdateStyles()
    End Sub
#End Region

#Region "Proprietà pubbliche"
    ''' <summary>
    ''' Tipo di sfondo utilizzato.
    ''' </summary>
    <Category("MideVan"), Description("Tipo di sfondo utilizzato.")> _
    Public Property PanTipoDisegno() As TipoDisegno
        Get
            Return m_td
        End Get
        Set(ByVal value As TipoDisegno)
            Me.m_td = value
            Me.Invalidate()
        End Set
    End Property

    ' Ripristina i valori predefiniti.
    Friend Sub ResetPanTipoDisegno()
        Me.m_td = TipoDisegno.Gradiente
    End Sub

    ' Determina se persistere il valore.
    Friend Function ShouldSerializePanTipoDisegno() As Boolean
        Return (Me.m_td <> TipoDisegno.Gradiente)
    End Function

    ''' <summary>
    ''' Titolo del pannello.
    ''' </summary>
    <Category("MideVan"), Description("Titolo del pannello."), DefaultValue("")> _
    Public Property PanTitolo() As String
        Get
            Return Me.m_tit
        End Get
        Set(ByVal value As String)
            If (Me.m_tit <> value) Then
                Me.m_tit = value
                ' The title height can change with the text, so layout runs to move children below
                ' the new title before repainting.
                Me.PerformLayout()
                Me.Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Allineamento del titolo del pannello.
    ''' </summary>
    <Category("MideVan"), Description("Allineamento del titolo del pannello.")> _
    Public Property PanAllineamentoTitolo() As ContentAlignment
        Get
            Return Me.m_tita
        End Get
        Set(ByVal value As ContentAlignment)
            If (Me.m_tita <> value) Then
                Me.m_tita = value
                ' Alignment does not affect the title height, so only a repaint is needed.
                Me.Invalidate()
            End If
        End Set
    End Property

    ' Ripristina i valori predefiniti.
    Friend Sub ResetPanAllineamentoTitolo()
        If (Me.m_tita <> ContentAlignment.MiddleLeft) Then
            Me.m_tita = ContentAlignment.MiddleLeft
            Me.Invalidate()
        End If
    End Sub

    ' Determina se persistere il valore.
    Friend Function ShouldSerializePanAllineamentoTitolo() As Boolean
        Return (Me.m_tita <> ContentAlignment.MiddleLeft)
    End Function

    ''' <summary>
    ''' Immagine nel titolo del pannello.
    ''' </summary>
    <Category("MideVan"), Description("Immagine nel titolo del pannello."), DefaultValue("")> _
    Public Property PanImmagine() As Image
        Get
            Return Me.m_img
        End Get
        Set(ByVal value As Image)
            Me.m_img = value
            ' An image can change the title height, so layout runs before repainting.
            Me.PerformLayout()
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Allineamento delll'immagine nel titolo del pannello.
    ''' </summary>
    <Category("MideVan"), Description("Allineamento delll'immagine nel titolo del pannello.")> _
    Public Property PanAllineamentoImmagine() As ContentAlignment
        Get
            Return Me.m_imga
        End Get
        Set(ByVal value As ContentAlignment)
            If (Me.m_imga <> value) Then
                Me.m_imga = value
                Me.Invalidate()
            End If
        End Set
    End Property

    ' Ripristina i valori predefiniti.
    Friend Sub ResetPanAllineamentoImmagine()
        If (Me.m_imga <> ContentAlignment.MiddleLeft) Then
            Me.m_imga = ContentAlignment.MiddleLeft
            Me.Invalidate()
        End If
    End Sub

    ' Determina se persistere il valore.
    Friend Function ShouldSerializePanAllineamentoImmagine() As Boolean
        Return (Me.m_imga <> ContentAlignment.MiddleLeft)
    End Function

    ''' <summary>
    ''' Altezza del titolo del pannello. Se non è sufficiente a contenere il
    ''' testo viene trascurata.
    ''' </summary>
    <Category("MideVan"), Description("Altezza del titolo del pannello. Se non è sufficiente a contenere il testo viene trascurata."), DefaultValue(20)> _
    Public Property PanAltezzaTitolo() As Integer
        Get
            Return Me.m_ht
        End Get
        Set(ByVal value As Integer)
            If (Me.m_ht <> value) Then
                Me.m_ht = value
                ' Changing the height moves the content area, so children are laid out again.
                Me.PerformLayout()
                Me.Invalidate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Larghezza dei tasti disegnati, quando il pannello è aperto.
    ''' </summary>
    <Category("MideVan"), Description("Larghezza dei tasti disegnati, quando il pannello è aperto."), DefaultValue(20)> _
    Public Property PanLarghezzaTasti() As Integer
        Get
            Return Me.m_lt
        End Get
        Set(ByVal value As Integer)
            Me.m_lt = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Stabilisce se attivare i tasti per l'aumento e la diminuzione di altezza.
    ''' </summary>
    <Category("MideVan"), Description("Stabilisce se attivare i tasti per l'aumento e la diminuzione di altezza."), DefaultValue(False)> _
    Public Property PanAttivaPassoAltezza() As Boolean
        Get
            Return Me.m_ap
        End Get
        Set(ByVal value As Boolean)
            Me.m_ap = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Passo per aumento e diminuzione di altezza.
    ''' </summary>
    <Category("MideVan"), Description("Passo per aumento e diminuzione di altezza."), DefaultValue(50)> _
    Public Property PanPassoAltezza() As Integer
        Get
            Return Me.m_ph
        End Get
        Set(ByVal value As Integer)
            Me.m_ph = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Stabilisce se la barra del titolo è attiva, cioè se una pressione su
    ''' di essa equivale ad una pressione del tasto apri/chiudi.
    ''' </summary>
    <Category("MideVan"), Description("Stabilisce se la barra del titolo è attiva, cioè se una pressione su di essa equivale ad una pressione del tasto apri/chiudi."), DefaultValue(True)> _
    Public Property PanAttivaBarraTitolo() As Boolean
        Get
            Return Me.m_bta
        End Get
        Set(ByVal value As Boolean)
            Me.m_bta = value
        End Set
    End Property

    ''' <summary>
    ''' Colore del testo del titolo.
    ''' </summary>
    <Category("MideVan"), Description("Colore del testo del titolo.")> _
    Public Property PanColoreTestoTitolo() As Color
        Get
            Return Me.m_coltt
        End Get
        Set(ByVal value As Color)
            Me.m_coltt = value
            Me.Invalidate()
        End Set
    End Property

    ' Ripristina i valori predefiniti.
    Friend Sub ResetPanColoreTestoTitolo()
        Me.m_coltt = Color.White
        Me.Invalidate()
    End Sub

    ' Determina se persistere il valore.
    Friend Function ShouldSerializePanColoreTestoTitolo() As Boolean
        ' ToArgb compares only the colour value, so a named colour and the same unnamed ARGB value
        ' count as equal. Comparing Color values directly would also compare names.
        Return (Me.m_coltt.ToArgb() <> Color.White.ToArgb())
    End Function

    ''' <summary>
    ''' Primo colore dello sfondo del titolo.
    ''' </summary>
    <Category("MideVan"), Description("Primo colore dello sfondo del titolo.")> _
    Public Property PanColoreSfondoTitolo0() As Color
        Get
            Return Me.m_colt0
        End Get
        Set(ByVal value As Color)
            Me.m_colt0 = value
            Me.Invalidate()
        End Set
    End Property

    ' Ripristina i valori predefiniti.
    Friend Sub ResetPanColoreSfondoTitolo0()
        Me.m_colt0 = Color.Blue
        Me.Invalidate()
    End Sub

    ' Determina se persistere il valore.
    Friend Function ShouldSerializePanColoreSfondoTitolo0() As Boolean
        Return (Me.m_colt0.ToArgb() <> Color.Blue.ToArgb())
    End Function

    ''' <summary>
    ''' Secondo colore dello sfondo del titolo.
    ''' </summary>
    <Category("MideVan"), Description("Secondo colore dello sfondo del titolo.")> _
    Public Property PanColoreSfondoTitolo1() As Color
        Get
            Return Me.m_colt1
        End Get
        Set(ByVal value As Color)
            Me.m_colt1 = value
            Me.Invalidate()
        End Set
    End Property

    ' Ripristina i valori predefiniti.
    Friend Sub ResetPanColoreSfondoTitolo1()
        Me.m_colt1 = Color.Blue
        Me.Invalidate()
    End Sub

    ' Determina se persistere il valore.
    Friend Function ShouldSerializePanColoreSfondoTitolo1() As Boolean
        Return (Me.m_colt1.ToArgb() <> Color.Blue.ToArgb())
    End Function

    ''' <summary>
    ''' Primo colore dello sfondo.
    ''' </summary>
    <Category("MideVan"), Description("Primo colore dello sfondo.")> _
    Public Property PanColoreSfondo0() As Color
        Get
            Return Me.m_cols0
        End Get
        Set(ByVal value As Color)
            Me.m_cols0 = value
            Me.Invalidate()
        End Set
    End Property

    ' Ripristina i valori predefiniti.
    Friend Sub ResetPanColoreSfondo0()
        Me.m_cols0 = SystemColors.Control
        Me.Invalidate()
    End Sub

    ' Determina se persistere il valore.
    Friend Function ShouldSerializePanColoreSfondo0() As Boolean
        ' SystemColors.Control is read at call time, so the default follows the current system
        ' colours.
        Return (Me.m_cols0.ToArgb() <> SystemColors.Control.ToArgb())
    End Function

    ''' <summary>
    ''' Secondo colore dello sfondo.
    ''' </summary>
    <Category("MideVan"), Description("Secondo colore dello sfondo.")> _
    Public Property PanColoreSfondo1() As Color
        Get
            Return Me.m_cols1
        End Get
        Set(ByVal value As Color)
            Me.m_cols1 = value
            Me.Invalidate()
        End Set
    End Property

    ' Ripristina i valori predefiniti.
    Friend Sub ResetPanColoreSfondo1()
        Me.m_cols1 = SystemColors.Control
        Me.Invalidate()
    End Sub

    ' Determina se persistere il valore.
    Friend Function ShouldSerializePanColoreSfondo1() As Boolean
        Return (Me.m_cols1.ToArgb() <> SystemColors.Control.ToArgb())
    End Function

    ''' <summary>
    ''' Stabilisce se il pannello è aperto o chiuso.
    ''' </summary>
    <Category("MideVan"), Description("Stabilisce se il pannello è aperto o chiuso."), DefaultValue(True)> _
    Public Property PanAperto() As Boolean
        Get
            Return Me.m_pe
        End Get
        Set(ByVal value As Boolean)
            ' This goes through PanApri and PanChiudi, so assigning the current state does
            ' nothing. Closing twice in a row would otherwise overwrite the saved height with the
            ' collapsed one.
            If (value = True) Then
                ' Apre il pannello.
                Me.PanApri()
            Else
                ' Chiude il pannello.
                Me.PanChiudi()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Apre il pannello.
    ''' </summary>
    Public Sub PanApri()
        If (Me.PanAperto = True) Then
            Exit Sub
        End If
        Me.ApriChiudiPannello()
    End Sub

    ''' <summary>
    ''' Chiude il pannello.
    ''' </summary>
    Public Sub PanChiudi()
        If (Me.PanAperto = False) Then
            Exit Sub
        End If
        Me.ApriChiudiPannello()
    End Sub
#End Region

#Region "Proprilte override"
    ''' <summary>
    ''' Gestore del layout.
    ''' </summary>
    Public Overrides ReadOnly Property LayoutEngine() As System.Windows.Forms.Layout.LayoutEngine
        Get
            ' One shared engine serves every panel and keeps no per-control state.
            Return CtrPanTendinaLayout.Predefinito
        End Get
    End Property

    ''' <summary>
    ''' Rettangolo di spostamento degli oggetti contenuti.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayRectangle() As System.Drawing.Rectangle
        Get
            ' Children are placed below the title. The title height depends on text, image and
            ' font, so it is recomputed on every call.
            Dim at As Integer
            ' Calcola l'altezza del titolo.
            at = Me.AltezzaTitolo()
            ' Restituisce il rettangolo.
            Return Me.RettangoloControlli(at)
        End Get
    End Property
#End Region

#Region "Proprilte override protette"
    ''' <summary>
    ''' Ridisegna il contenuto.
    ''' </summary>
    ''' <param name="pe">
    ''' Argomenti dell'evento.
    ''' </param>
    Protected Overrides Sub OnPaint(ByVal pe As PaintEventArgs)
        Dim at As Integer
        Dim rtit As Rectangle
        Dim rtas As Rectangle

        ' Calcola l'altezza del titolo.
        at = Me.AltezzaTitolo(pe.Graphics)
        ' Determina il rettangolo del titolo.
        rtit = Me.RettangoloBarraTitolo(at)
        ' Disegna la barra del titolo.
        Me.DisegnaBarraTitolo(pe.Graphics, rtit)

        ' Disegna il tasto apri-chiudi.
        rtas = rtit
        ' The Rettangolo methods rewrite their ByRef argument, so each button starts from a fresh
        ' copy of the bar.
        Me.RettangoloTastoSuGiu(rtas)
        Me.DisegnaTastoSuGiu(pe.Graphics, rtas)

        ' Disegna i tasti "più" e "meno".
        If (Me.m_ap = True) AndAlso (Me.m_pe = True) Then
            ' Plus and minus are drawn only while open with the buttons enabled, the same
            ' condition under which they respond to clicks.
            rtas = rtit
            Me.RettangoloTastoPiu(rtas)
            Me.DisegnaTastoPiu(pe.Graphics, rtas)
            rtas = rtit
            Me.RettangoloTastoMeno(rtas)
            Me.DisegnaTastoMeno(pe.Graphics, rtas)
        End If

        ' Disegna il pannello.
        rtit = Me.RettangoloControlli(at)
        Me.DisegnaAreaControlli(pe.Graphics, rtit)
    End Sub

    ''' <summary>
    ''' Gestore dell'evento <see cref="Control.MouseClick"/>.
    ''' </summary>
    ''' <param name="e">
    ''' Argomenti dell'evento <see cref="Control.MouseClick"/>.
    ''' </param>
    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        ' The base runs first, so MouseClick handlers see the click before the panel opens, closes
        ' or resizes.
        MyBase.OnMouseClick(e)

        ' Verifica in quale zona è stato cliccato.
        Select Case Me.CercaZona(e.X, e.Y)

            Case PanZona.TastoSuGiu
                ' Ha cliccato il tasto chiudi-apri.
                Me.ApriChiudiPannello()

            Case PanZona.TastoPiu
                ' Ha cliccato il tasto aumenta altezza pannello.
                Me.AumentaAltezzaPannello()

            Case PanZona.TastoMeno
                ' Ha cliccato il tasto diminuzione altezza pannello.
                Me.RiduciAltezzaPannello()

            Case PanZona.BarraTitolo
                ' Ha cliccato nella barra del titolo.
                If (Me.m_bta = True) Then
                    Me.ApriChiudiPannello()
                End If

            Case Else
                ' Non ha cliccato in una zona rilevante.

        End Select
    End Sub
#End Region

#Region "Metodi privati"
    ''' <summary>
    ''' Determina l'altezza del titolo.
    ''' </summary>
    ''' <returns>
    ''' Altezza del titolo.
    ''' </returns>
    Private Function AltezzaTitolo() As Integer
        Dim gr As Graphics
        Dim at As Integer

        ' Crea un oggetto Graphics.
        gr = Me.CreateGraphics
        ' Determina l'altezza del titolo.
        at = Me.AltezzaTitolo(gr)
        ' Restituisce il risultato.
        gr.Dispose()
        Return at
    End Function

    ''' <summary>
    ''' Determina l'altezza del titolo.
    ''' </summary>
    ''' <param name="gr">
    ''' Oggetto <see cref="Graphics"/> per eseguire il calcolo.
    ''' </param>
    ''' <returns>
    ''' Altezza del titolo.
    ''' </returns>
    Private Function AltezzaTitolo(ByVal gr As Graphics) As Integer
        Dim hs As Integer
        Dim sf As Drawing.SizeF
        Dim fnt As Font
        Dim fmt As StringFormat

        ' With neither text nor image, the configured height is used as it is, even when the font
        ' is taller.
        If (String.IsNullOrEmpty(Me.m_tit) = True) AndAlso (Me.m_img Is Nothing) Then
            ' Non ci sono contenuti: l'altezza è quella impostata.
            Return Me.m_ht
        End If

        ' Calcola l'altezza della stringa.
        hs = 0
        If (String.IsNullOrEmpty(Me.m_tit) = False) Then
            ' Utilizza il font predefinito.
            fnt = Me.Font
            ' Imposta il formato della stringa.
            fmt = New StringFormat(StringFormatFlags.NoWrap)
            ' Misura la stringa.
            sf = gr.MeasureString(Me.m_tit, fnt, New PointF(0.0F, 0.0F), fmt)
            fmt.Dispose()
            ' Determina l'altezza della stringa.
            hs = Convert.ToInt32(sf.Height)
        End If

        ' Calcola l'altezza dell'immagine.
        Dim ht As Integer = 0
        If (Me.m_img IsNot Nothing) Then
            ht = Me.m_img.Height
        End If

        ' L'altezza è il più grande dei valori.
        Return Math.Max(Math.Max(Me.m_ht, hs), ht)
    End Function

    ''' <summary>
    ''' Calcola il rettangolo del titolo.
    ''' </summary>
    ''' <param name="at">
    ''' Altezza del titolo.
    ''' </param>
    ''' <returns>
    ''' Rettangolo del titolo.
    ''' </returns>
    Private Function RettangoloBarraTitolo(ByVal at As Integer) As Rectangle
        Dim r As Rectangle = Me.ClientRectangle

        ' The bar never exceeds the client area, so a panel shorter than the title gets a shorter
        ' bar.
        If (r.Height > at) Then
            r.Height = at
        End If

        ' Restituisce il risultato.
        Return r
    End Function

    ''' <summary>
    ''' Determina il rettangolo della stringa del titolo, ricavandolo dall'area
    ''' del titolo.
    ''' </summary>
    ''' <param name="rtit">
    ''' Rettangolo dell'area del titolo.
    ''' </param>
    Private Sub RettangoloStringaTitolo(ByRef rtit As Rectangle)
        Dim lt As Integer

        ' With no text and no image the result is Rectangle.Empty, so nothing is reserved for text
        ' and the buttons may use the whole bar.
        If (String.IsNullOrEmpty(Me.m_tit) = True) AndAlso (Me.m_img Is Nothing) Then
            ' Non c'è alcuna stringa da disegnare.
            rtit = Rectangle.Empty
            Exit Sub
        End If

        ' Determina la larghezza dei tasti.
        lt = Math.Min(Me.m_lt, rtit.Width \ 6)

        ' The button width is at most one sixth of the bar width. The text area gives up one
        ' button width when closed or without plus and minus, and three when they are shown.
        ' Example: bar 200 and button width 20 give min(20, 33) = 20, so the text area is 180 or
        ' 140.
        If (Me.m_pe = False) Then
            ' Il pannello è chiuso.
            rtit.Width -= lt
        ElseIf (Me.m_ap = True) Then
            ' Sono stati attivati i tasti aumento e diminuzione di altezza.
            rtit.Width -= 3 * lt
        Else
            ' I tasti aumento e diminuzione di altezza non sono attivi.
            rtit.Width -= lt
        End If
    End Sub

    ''' <summary>
    ''' Determina il rettangolo del tasto apertura-chiusura del pannello,
    ''' ricavandolo dall'area del titolo.
    ''' </summary>
    ''' <param name="rtit">
    ''' Rettangolo dell'area del titolo.
    ''' </param>
    Private Sub RettangoloTastoSuGiu(ByRef rtit As Rectangle)
        Dim lt As Integer

        ' Determina la larghezza dei tasti.
        lt = Math.Min(Me.m_lt, rtit.Width \ 6)

        ' Example with bar width 200 and button width 20. With text or image, the arrow is at X
        ' 180, plus at 160 and minus at 140. Without text or image, plus is at X 0, minus at 20,
        ' and the arrow takes the rest from 40.
        If (Me.m_pe = False) Then
            ' Il pannello è chiuso / non c'è alcun titolo né immagine.
            If (String.IsNullOrEmpty(Me.m_tit) = True) AndAlso (Me.m_img Is Nothing) Then
                ' When closed with no text and no image, the rectangle stays as the whole bar, so
                ' the arrow covers all of it.
                Exit Sub
            End If

            rtit.X += (rtit.Width - lt)
            rtit.Width = lt
        ElseIf (String.IsNullOrEmpty(Me.m_tit) = True) AndAlso (Me.m_img Is Nothing) Then
            ' Non c'è niente nella barra del titolo.
            If (Me.m_ap = True) Then
                ' Without text, plus and minus take the two leftmost slots and the arrow fills
                ' what remains. Without those buttons the arrow fills the whole bar.
                rtit.X = rtit.X + (2 * lt)
                rtit.Width = rtit.Width - (2 * lt)
            End If
        Else
            ' C'è un titolo / il pannello è aperto.
            rtit.X += (rtit.Width - lt)
            rtit.Width = lt
        End If
    End Sub

    ''' <summary>
    ''' Determina il rettangolo del tasto aumento di altezza del pannello,
    ''' ricavandolo dall'area del titolo.
    ''' </summary>
    ''' <param name="rtit">
    ''' Rettangolo dell'area del titolo.
    ''' </param>
    Private Sub RettangoloTastoPiu(ByRef rtit As Rectangle)
        Dim lt As Integer

        ' With the buttons disabled the rectangle is empty, so it never matches a click.
        If (Me.m_ap = False) Then
            ' Non sono attivi i tasti.
            rtit = Rectangle.Empty
            Exit Sub
        End If

        ' Determina la larghezza dei tasti.
        lt = Math.Min(Me.m_lt, rtit.Width \ 6)

        ' While closed, plus and minus get an empty rectangle and cannot be hit.
        If (Me.m_pe = False) Then
            ' Il pannello è chiuso.
            rtit = Rectangle.Empty
        ElseIf (String.IsNullOrEmpty(Me.m_tit) = True) AndAlso (Me.m_img Is Nothing) Then
            ' Non c'è alcun titolo / immagine.
            rtit.Width = lt
        Else
            ' C'è un titolo / immagine.
            rtit.X += (rtit.Width - (2 * lt))
            rtit.Width = lt
        End If
    End Sub

    ''' <summary>
    ''' Determina il rettangolo del tasto riduzione di altezza del pannello,
    ''' ricavandolo dall'area del titolo.
    ''' </summary>
    ''' <param name="rtit">
    ''' Rettangolo dell'area del titolo.
    ''' </param>
    Private Sub RettangoloTastoMeno(ByRef rtit As Rectangle)
        Dim lt As Integer

        If (Me.m_ap = False) Then
            ' Non sono attivi i tasti.
            rtit = Rectangle.Empty
            Exit Sub
        End If

        ' Determina la larghezza dei tasti.
        lt = Math.Min(Me.m_lt, rtit.Width \ 6)

        If (Me.m_pe = False) Then
            ' Il pannello è chiuso.
            rtit = Rectangle.Empty
        ElseIf (String.IsNullOrEmpty(Me.m_tit) = True) AndAlso (Me.m_img Is Nothing) Then
            ' Non c'è alcun titolo / immagine.
            rtit.X = lt
            ' X is set from zero rather than from the bar's X. The bar comes from ClientRectangle,
            ' whose X is always zero, so this is the second slot from the left.
            rtit.Width = lt
        Else
            ' C'è un titolo / immagine.
            rtit.X += (rtit.Width - (3 * lt))
            rtit.Width = lt
        End If
    End Sub

    ''' <summary>
    ''' Determina il rettangolo dell'area dei controlli, sottraendone l'altezza
    ''' del titolo.
    ''' </summary>
    ''' <param name="at">
    ''' Altezza del titolo.
    ''' </param>
    ''' <returns>
    ''' Rettangolo dell'area dei controlli.
    ''' </returns>
    Private Function RettangoloControlli(ByVal at As Integer) As Rectangle
        Dim r As Rectangle = MyBase.DisplayRectangle

        ' Il pannello è composto dalla barra del titolo e dall'area del controlli.
        r.Y += at
        ' Y moves down by the title height, and the height is clamped at zero. Example: a display
        ' height of 15 with a title of 20 gives height 0.
        If (r.Height > at) Then
            r.Height -= at
        Else
            r.Height = 0
        End If

        Return r
    End Function

    ''' <summary>
    ''' Cerca in quale zona è stato cliccato il puntatore del mouse.
    ''' </summary>
    Private Function CercaZona(ByVal x As Integer, ByVal y As Integer) As PanZona
        Dim rtit, rss, rst, rsm, rap As Rectangle
        Dim at As Integer

        ' Calcola l'altezza del titolo.
        at = Me.AltezzaTitolo()
        ' Determina il rettangolo del titolo.
        rap = Me.RettangoloBarraTitolo(at)

        ' Controlla il tasto sopra-sotto.
        rtit = rap
        ' The arrow is tested first, then plus and minus, and the whole bar last, because the bar
        ' rectangle contains every button.
        Me.RettangoloTastoSuGiu(rtit)
        If (rtit.Contains(x, y) = True) Then
            Return PanZona.TastoSuGiu
        End If

        If (Me.m_ap = True) Then
            ' Controlla il tasto più.
            rsm = rap
            Me.RettangoloTastoPiu(rsm)
            If (rsm.Contains(x, y) = True) Then
                Return PanZona.TastoPiu
            End If
            ' Controlla il tasto meno.
            rst = rap
            Me.RettangoloTastoMeno(rst)
            If (rst.Contains(x, y) = True) Then
                Return PanZona.TastoMeno
            End If
        End If

        ' Controlla la barra del titolo.
        rss = rap
        ' This is reached only outside the buttons. A click here toggles the panel only when
        ' PanAttivaBarraTitolo is set.
        If (rss.Contains(x, y) = True) Then
            Return PanZona.BarraTitolo
        End If

        ' Non ha cliccato da nessuna parte che ci interessa.
        Return PanZona.Nessuna
    End Function

    ''' <summary>
    ''' Disegna la barra del titolo.
    ''' </summary>
    ''' <param name="gr">
    ''' Oggetto <see cref="Graphics"/> nel quale disegnare.
    ''' </param>
    ''' <param name="dr">
    ''' Rettangolo della barra del titolo.
    ''' </param>
    Private Sub DisegnaBarraTitolo(ByVal gr As Graphics, ByVal dr As Rectangle)
        ' Visual styles are used only when requested and active in the application. Otherwise the
        ' gradient path draws, even when StiliVisivi is selected.
        If (Me.m_td = TipoDisegno.StiliVisivi) AndAlso Application.RenderWithVisualStyles Then
            ' Disegna gli elementi secondo gli stili visivi.
            Dim vsr As New VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.ExplorerBar.NormalGroupHead.Normal)

            ' Disegna lo sfondo del titolo.
            vsr.DrawBackground(gr, dr)

            ' Disegna l'immagine.
            If (Me.m_img IsNot Nothing) Then
                Dim rimg As Rectangle
                rimg = dr
                ' The image is aligned inside the area left of the buttons, the same area used for
                ' the text.
                Me.RettangoloStringaTitolo(rimg)
                rimg = WGdi.AllineaRettangolo(rimg, Me.m_img.Size, Me.m_imga)
                vsr.DrawImage(gr, rimg, Me.m_img)
            End If

            ' Disegna la stringa del pannello.
            If (String.IsNullOrEmpty(Me.m_tit) = False) Then
                Dim rtit As Rectangle
                Dim tff As TextFormatFlags
                tff = TextFormatFlags.SingleLine
                tff = tff Or WGui.AllOrTestoDaContenuto(Me.m_tita)
                tff = tff Or WGui.AllVeTestoDaContenuto(Me.m_tita)
                rtit = dr
                Me.RettangoloStringaTitolo(rtit)
                vsr.DrawText(gr, rtit, " " & Me.m_tit, False, tff)
            End If
        Else
            ' Disegna gli elementi in modalità gradiente.
            ' Disegna lo sfondo del titolo.
            If (Me.m_colt0.ToArgb = Me.m_colt1.ToArgb) Then
                ' Colore unico.
                Dim brs As New SolidBrush(Me.m_colt0)
                gr.FillRectangle(brs, dr)
                brs.Dispose()
            Else
                ' Gradiente.
                Dim lgbr As LinearGradientBrush
                ' Equal colours use a solid brush. Otherwise the gradient runs horizontally, from
                ' the first colour at the left edge to the second at the right edge.
                Dim p1, p2 As PointF
                p1 = New PointF(dr.Left, dr.Top)
                p2 = New PointF(dr.Right, dr.Top)
                lgbr = New LinearGradientBrush(p1, p2, Me.m_colt0, Me.m_colt1)
                gr.FillRectangle(lgbr, dr)
                lgbr.Dispose()
            End If

            ' Disegna l'immagine.
            If (Me.m_img IsNot Nothing) Then
                Dim rimg As Rectangle
                rimg = dr
                Me.RettangoloStringaTitolo(rimg)
                rimg = WGdi.AllineaRettangolo(rimg, Me.m_img.Size, Me.m_imga)
                gr.DrawImage(Me.m_img, rimg)
            End If

            ' Disegna la stringa del titolo.
            If (String.IsNullOrEmpty(Me.m_tit) = False) Then
                Dim brs As New SolidBrush(Me.m_coltt)
                Dim rtit As Rectangle
                Dim fmt As New StringFormat(StringFormatFlags.NoWrap)
                fmt.LineAlignment = WGdi.AllVeStringaDaContenuto(Me.m_tita)
                fmt.Alignment = WGdi.AllOrStringaDaContenuto(Me.m_tita)
                ' NoWrap keeps the title on one line, and a title too long for it is cut with an
                ' ellipsis.
                fmt.Trimming = StringTrimming.EllipsisCharacter
                rtit = dr
                Me.RettangoloStringaTitolo(rtit)
                gr.DrawString(Me.m_tit, Me.Font, brs, rtit, fmt)
                fmt.Dispose()
                brs.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disegna il tasto apri-chiudi.
    ''' </summary>
    ''' <param name="gr">
    ''' Grafica del disegno.
    ''' </param>
    ''' <param name="r">
    ''' Rettangolo del disegno.
    ''' </param>
    Private Sub DisegnaTastoSuGiu(ByVal gr As Graphics, ByVal r As Rectangle)
        If (Me.m_pe = True) Then
            ' Il pannello è aperto: disegna la freccia rivolta verso l'alto.
            If (Me.m_td = TipoDisegno.StiliVisivi) AndAlso Application.RenderWithVisualStyles Then
                ' Disegna i tasti seondo gli stili visivi
                Dim vsr As VisualStyles.VisualStyleRenderer
                vsr = New VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.ExplorerBar.NormalGroupCollapse.Normal)
                ' Adatta il rettangolo alla dimensione naturale del pulsante.
                r.Size = vsr.GetPartSize(gr, r, VisualStyles.ThemeSizeType.True)
                ' The button is drawn at the theme's natural size from the rectangle's top-left
                ' corner, so it may not match the slot width.
                vsr.DrawBackground(gr, r)
            Else
                ' Disegna i tasti sec gradiente.
                WGui.DisegnaTastoChiudiSu(gr, r)
            End If
        Else
            ' Il pannello è chiuso: disegna la freccia rivolta verso il basso.
            If (Me.m_td = TipoDisegno.StiliVisivi) AndAlso Application.RenderWithVisualStyles Then
                ' Disegna i tasti seondo gli stili visivi
                Dim vsr As VisualStyles.VisualStyleRenderer
                vsr = New VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.ExplorerBar.NormalGroupExpand.Normal)
                ' Adatta il rettangolo alla dimensione naturale del pulsante.
                r.Size = vsr.GetPartSize(gr, r, VisualStyles.ThemeSizeType.True)
                vsr.DrawBackground(gr, r)
            Else
                ' Disegna i tasti sec gradiente.
                WGui.DisegnaTastoApriGiu(gr, r)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disegna un tasto aumento dimensione.
    ''' </summary>
    ''' <param name="gr">
    ''' Oggetto <see cref="Graphics"/> nel quale disegnare.
    ''' </param>
    ''' <param name="r">
    ''' Rettangolo del tasto.
    ''' </param>
    Private Sub DisegnaTastoPiu(ByVal gr As Graphics, ByVal r As Rectangle)
        If (Me.m_ap = True) Then
            WGui.DisegnaTasto(gr, Me.Font, "+", r)
        End If
    End Sub

    ''' <summary>
    ''' Disegna un tasto diminuzione dimensione.
    ''' </summary>
    ''' <param name="gr">
    ''' Oggetto <see cref="Graphics"/> nel quale disegnare.
    ''' </param>
    ''' <param name="r">
    ''' Rettangolo del tasto.
    ''' </param>
    Private Sub DisegnaTastoMeno(ByVal gr As Graphics, ByVal r As Rectangle)
        If (Me.m_ap = True) Then
            WGui.DisegnaTasto(gr, Me.Font, "-", r)
        End If
    End Sub

    ''' <summary>
    ''' Disegna l'area dei contenuti.
    ''' </summary>
    ''' <param name="gr">
    ''' Grafica del disegno.
    ''' </param>
    ''' <param name="dr">
    ''' Rettangolo del disegno.
    ''' </param>
    Private Sub DisegnaAreaControlli(ByVal gr As Graphics, ByVal dr As Rectangle)
        If (Me.m_td = TipoDisegno.StiliVisivi) AndAlso Application.RenderWithVisualStyles Then
            Dim vsr As New VisualStyles.VisualStyleRenderer(VisualStyles.VisualStyleElement.ExplorerBar.NormalGroupBackground.Normal)
            vsr.DrawBackground(gr, dr)

            Dim es As VisualStyles.Edges
            es = VisualStyles.Edges.Bottom
            es = es Or VisualStyles.Edges.Left
            es = es Or VisualStyles.Edges.Right
            es = es Or VisualStyles.Edges.Top

        Else

            Dim brs As Brush
            ' Equal colours use a solid brush. Otherwise a horizontal gradient runs from left to
            ' right.
            If (Me.m_cols0.ToArgb = Me.m_cols1.ToArgb) Then
                ' Colore unico.
                brs = New System.Drawing.SolidBrush(Me.m_cols0)
                gr.FillRectangle(brs, dr)
                brs.Dispose()
            Else
                ' Gradiente.
                Dim p1, p2 As PointF
                p1 = New PointF(dr.Left, dr.Top)
                p2 = New PointF(dr.Right, dr.Top)
                brs = New LinearGradientBrush(p1, p2, Me.m_cols0, Me.m_cols1)
                gr.FillRectangle(brs, dr)
                brs.Dispose()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Apre-chiude il pannello.
    ''' </summary>
    Private Sub ApriChiudiPannello()
        If (Me.m_pe = False) Then
            ' Apre il pannello.
            Me.ApriPannello()
            ' The flag changes only after the resize, so any layout run by the size change still
            ' sees the previous state.
            Me.m_pe = True
        Else
            ' Chiude il pannello.
            Me.m_ape = Me.Size.Height
            Me.ChiudiPannello()
            Me.m_pe = False
        End If
    End Sub

    ''' <summary>
    ''' Apre il pannello.
    ''' </summary>
    Private Sub ApriPannello()
        ' This restores the height saved at the last close. m_ape is always written before this
        ' runs, because the panel becomes closed only through the close branch of
        ' ApriChiudiPannello, and this method is called only when closed.
        Me.Size = New Size(Me.Width, Me.m_ape)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Chiude il pannello.
    ''' </summary>
    Private Sub ChiudiPannello()
        Dim at As Integer
        Dim rap As Rectangle
        Dim dw, dh As Integer

        ' Calcola l'altezza del titolo.
        at = Me.AltezzaTitolo()
        ' Calcola le dimensioni del titolo.
        rap = Me.RettangoloBarraTitolo(at)
        ' Calcola lo spessore dei bordi.
        dw = Me.Size.Width - Me.ClientSize.Width
        dh = Me.Size.Height - Me.ClientSize.Height
        ' Chiude il pannello.
        Me.Size = New Size(rap.Width + dw, rap.Height + dh)
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Aumenta l'altezza del pannello.
    ''' </summary>
    Private Sub AumentaAltezzaPannello()
        ' The buttons act only while the panel is open and they are enabled, the same condition
        ' under which OnPaint draws them.
        If (Me.m_pe = False) OrElse (Me.m_ap = False) Then
            ' Non è attivo il tasto.
            Exit Sub
        End If

        ' A zero or negative step does nothing, so the plus button can never shrink the panel.
        If (Me.m_ph <= 0) Then
            Exit Sub
        End If

        ' Aumenta l'altezza del pannello.
        Me.Height += Me.m_ph
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Riduce l'altezza del pannello.
    ''' </summary>
    Private Sub RiduciAltezzaPannello()
        Dim at As Integer

        If (Me.m_pe = False) OrElse (Me.m_ap = False) Then
            ' Non è attivo il tasto.
            Exit Sub
        End If

        ' A zero or negative step does nothing, so the minus button can never grow the panel.
        If m_ph <= 0 Then
            ' Esce qualora non venga richiesta alcuna modifica.
            Exit Sub
        End If

        ' Calcola l'altezza del titolo.
        at = Me.AltezzaTitolo()

        ' Riduce l'altezza del pannello.
        If (Me.ClientSize.Height - m_ph <= at) Then
            Me.Height = at + (Me.Height - Me.ClientSize.Height)
        Else
            Me.Height -= m_ph
        End If

        Me.Invalidate()
    End Sub
#End Region
End Class
