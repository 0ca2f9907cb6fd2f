' Lets the user describe ground on a two-tab control: a soil by category, group and subgroup, or a
' rock by strength class and continuity class. ISDatoCambiato is raised when the user changes any
' of these. State lives in m_tip, m_cte and m_cro. CtrImposta fills the combos once, in enum
' order, and CtrAggiorna copies the fields back into the tab and combo selections. Each combo
' handler stores the chosen enum value, refreshes everything with m_eventoff raised so the
' selections it sets do not re-enter the handlers, and then signals; the public property setters
' take the same refresh path but never signal.
Imports MideVan.Geo

<System.ComponentModel.DefaultEvent("ISDatoCambiato")> _
Public Class CtrTipoTerreno
    Inherits System.Windows.Forms.UserControl

#Region "Gestione Eventi"
    ''' <summary>
    ''' Raised only after a user edit through the tab or a combo; assigning TerTipo,
    ''' TerClasseTerreno or TerClasseRoccia from code does not raise it.
    ''' </summary>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)
#End Region

#Region "Variabili membro"
    ''' <summary>
    ''' While True, every SelectedIndexChanged handler returns at once; it is raised around each
    ''' programmatic change of selection, so only user choices write into the fields and signal.
    ''' </summary>
    Private m_eventoff As Boolean   'evita la generazione di eventi impropri
    ''' <summary>
    ''' Decides which tab CtrAggiorna selects; m_cte drives the three soil combos and m_cro the two
    ''' rock combos.
    ''' </summary>
    Private m_tip As Geo.TipoTerreno
    Private m_cte As GeoClasseTerreno
    Private m_cro As GeoClasseRoccia
#End Region

#Region "Costruzione e disposizione"
    Public Sub New()

        ' Viene chiamata durante la progettazione.
        If System.ComponentModel.LicenseManager.UsageMode = System.ComponentModel.LicenseUsageMode.Designtime Then
            FlightControl.LaunchStatusCheck(Me.GetType, Me, True)
        End If
        ' Raised before InitializeComponent so selection events fired while the controls are built
        ' and filled are ignored.
        m_eventoff = True

        'inizializzazione componenti
        InitializeComponent()

        'impostazioni
        m_tip = Geo.TipoTerreno.Terreno
        ' Starting values shown until a caller assigns the properties.
        m_cte = GeoClasseTerreno.ClasseSabbiaMedia
        m_cro = GeoClasseRoccia.ClasseRocciaMediaResistenza

        'aggiunge le voci nelle combo
        CtrImposta()
        'aggiorna i controlli
        CtrAggiorna()
        'ripristina i TextChanged provenienti dall'utente
        m_eventoff = False

    End Sub
#End Region

#Region "Gestione Proprietà"

    ''' <summary>
    ''' Tipo di terreno per il controllo
    ''' </summary>
    ''' <value>Geo.TipoTerreno</value>
    ''' <returns>Geo.TipoTerreno</returns>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TerTipo() As Geo.TipoTerreno
        Get
            TerTipo = m_tip
        End Get
        Set(ByVal Value As Geo.TipoTerreno)
            ' With the flag raised, tab and combos move to match the new value without writing
            ' back or signalling; a value other than Terreno or Roccia leaves the current tab
            ' selected.
            m_eventoff = True
            m_tip = Value
            Call CtrAggiorna()
            m_eventoff = False
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the property grid and from designer serialization, so the designer writes no
    ''' assignment for it.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TerClasseTerreno() As GeoClasseTerreno
        Get
            TerClasseTerreno = m_cte
        End Get
        Set(ByVal Value As GeoClasseTerreno)
            m_eventoff = True
            ' CtrAggiorna then reads Categoria, Gruppo and Sottogruppo of the new value; a member
            ' not found among its enum values gives index -1 and clears that combo.
            m_cte = Value
            Call CtrAggiorna()
            m_eventoff = False
        End Set
    End Property


    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property TerClasseRoccia() As GeoClasseRoccia
        Get
            TerClasseRoccia = m_cro
        End Get
        Set(ByVal Value As GeoClasseRoccia)
            m_eventoff = True
            m_cro = Value
            Call CtrAggiorna()
            m_eventoff = False
        End Set
    End Property


    ''' <summary>
    ''' Only forwards to the combo's Enabled; DefaultValue tells the designer which value to leave
    ''' out of generated code, it does not set Enabled itself.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True), System.ComponentModel.Description("Stabilisce se attivare la scelta del sottogruppo per un terreno."), System.ComponentModel.Category("MideVan")> _
    Public Property TerAttivaSotTerreno() As Boolean
        Get
            TerAttivaSotTerreno = c_ter_sot.Enabled
        End Get
        Set(ByVal value As Boolean)
            c_ter_sot.Enabled = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False), System.ComponentModel.Description("Stabilisce se attivare la scelta del gruppo per un terreno."), System.ComponentModel.Category("MideVan")> _
    Public Property TerAttivaGruTerreno() As Boolean
        Get
            TerAttivaGruTerreno = c_ter_gru.Enabled
        End Get
        Set(ByVal value As Boolean)
            c_ter_gru.Enabled = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False), System.ComponentModel.Description("Stabilisce se attivare la scelta della categoria per un terreno."), System.ComponentModel.Category("MideVan")> _
    Public Property TerAttivaCaTerreno() As Boolean
        Get
            TerAttivaCaTerreno = c_ter_cat.Enabled
        End Get
        Set(ByVal value As Boolean)
            c_ter_cat.Enabled = value
        End Set
    End Property


    <System.ComponentModel.DefaultValue(True), System.ComponentModel.Description("Stabilisce se attivare la scelta della classe di resistenza per una roccia."), System.ComponentModel.Category("MideVan")> _
    Public Property TerAttivaClasseResRoccia() As Boolean
        Get
            TerAttivaClasseResRoccia = c_roc_res.Enabled
        End Get
        Set(ByVal value As Boolean)
            c_roc_res.Enabled = value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(True), System.ComponentModel.Description("Stabilisce se attivare la scelta della classe di continuità per una roccia."), System.ComponentModel.Category("MideVan")> _
    Public Property TerAttivaClasseConRoccia() As Boolean
        Get
            TerAttivaClasseConRoccia = c_roc_con.Enabled
        End Get
        Set(ByVal value As Boolean)
            c_roc_con.Enabled = value
        End Set
    End Property

#End Region


#Region "Aggiornamento dei controlli"

    ''' <summary>
    ''' Adds items in the order [Enum].GetValues returns, which is sorted by underlying value; the
    ''' handlers and CtrAggiorna rely on item index i meaning GetValues(...)(i), so items must not
    ''' be inserted, removed or sorted elsewhere. Called only from the constructor with m_eventoff
    ''' True, so the SelectedIndex = 0 resets do not reach the handlers.
    ''' </summary>
    Private Sub CtrImposta()

        'componenti del terreno
        c_tab.SelectedTab.ImageIndex = 0


        'sotttogruppo
        c_ter_sot.BeginUpdate()
        ' BeginUpdate and EndUpdate hold back repainting while items are added.
        For Each sottogruppo As GeoClasseTerreno.SUSottoGruppo In [Enum].GetValues(GetType(GeoClasseTerreno.SUSottoGruppo))
            c_ter_sot.Items.Add(GeoClasseTerreno.DescrizioneSottoGruppo(sottogruppo, True))
        Next
        c_ter_sot.SelectedIndex = 0
        c_ter_sot.EndUpdate()

        'gruppo
        c_ter_gru.BeginUpdate()
        For Each gruppo As GeoClasseTerreno.SUGruppo In [Enum].GetValues(GetType(GeoClasseTerreno.SUGruppo))
            c_ter_gru.Items.Add(GeoClasseTerreno.DescrizioneGruppo(gruppo, True))
        Next
        c_ter_gru.SelectedIndex = 0
        c_ter_gru.EndUpdate()

        'categoria
        c_ter_cat.BeginUpdate()
        For Each categoria As GeoClasseTerreno.SUCategoria In [Enum].GetValues(GetType(GeoClasseTerreno.SUCategoria))
            c_ter_cat.Items.Add(GeoClasseTerreno.DescrizioneCategoria(categoria))
        Next
        c_ter_cat.SelectedIndex = 0
        c_ter_cat.EndUpdate()

        'componenti della roccia
        c_roc_res.BeginUpdate()
        For Each resistenza As GeoClasseRoccia.CRClasseResistenza In [Enum].GetValues(GetType(GeoClasseRoccia.CRClasseResistenza))
            c_roc_res.Items.Add(GeoClasseRoccia.DescrizioneClasseResistenza(resistenza, True))
        Next
        c_roc_res.SelectedIndex = 0
        c_roc_res.EndUpdate()

        'continuita
        c_roc_con.BeginUpdate()
        For Each continuita As GeoClasseRoccia.CRClasseContinuita In [Enum].GetValues(GetType(GeoClasseRoccia.CRClasseContinuita))
            c_roc_con.Items.Add(GeoClasseRoccia.DescrizioneClasseContinuita(continuita))
        Next
        c_roc_con.SelectedIndex = 0
        c_roc_con.EndUpdate()

    End Sub

    ''' <summary>
    ''' Projects the fields onto the UI: picks the tab from m_tip, moves the marker image, then for
    ''' each combo finds the position of the field's current value in GetValues and selects it.
    ''' Example: if m_cte.Gruppo is the third value returned, c_ter_gru gets SelectedIndex 2.
    ''' Callers raise m_eventoff first, since each assignment would otherwise run a handler.
    ''' </summary>
    Private Sub CtrAggiorna()
        'tipo
        Select Case m_tip
            ' No Case Else, so Indefinito leaves whatever tab is selected.
            Case Geo.TipoTerreno.Terreno
                c_tab.SelectedIndex = 0
            Case Geo.TipoTerreno.Roccia
                c_tab.SelectedIndex = 1
        End Select

        'tabs
        For i As Integer = 0 To c_tab.TabCount - 1
            ' With two tabs and SelectedIndex 1, tab 1 gets image 0 and tab 0 gets -1, which shows
            ' no image.
            If i = c_tab.SelectedIndex Then
                c_tab.TabPages(i).ImageIndex = 0
            Else
                c_tab.TabPages(i).ImageIndex = -1
            End If
        Next

        'terreno
        'categoria
        Dim cate As Integer
        Dim categorie() As GeoClasseTerreno.SUCategoria
        categorie = [Enum].GetValues(GetType(GeoClasseTerreno.SUCategoria))
        ' Array.IndexOf returns -1 when the value is absent, and SelectedIndex -1 leaves the combo
        ' with no selection.
        cate = Array.IndexOf(categorie, m_cte.Categoria)
        c_ter_cat.SelectedIndex = cate

        'gruppo
        Dim Gru As Integer
        Dim gruppi() As GeoClasseTerreno.SUGruppo
        gruppi = [Enum].GetValues(GetType(GeoClasseTerreno.SUGruppo))
        Gru = Array.IndexOf(gruppi, m_cte.Gruppo)
        c_ter_gru.SelectedIndex = Gru

        'sottogruppo
        Dim sot As Integer
        Dim sottogruppi() As GeoClasseTerreno.SUSottoGruppo
        sottogruppi = [Enum].GetValues(GetType(GeoClasseTerreno.SUSottoGruppo))
        sot = Array.IndexOf(sottogruppi, m_cte.Sottogruppo)
        c_ter_sot.SelectedIndex = sot

        'roccia
        'resistenza
        Dim resistenza As Integer
        Dim resistenze() As GeoClasseRoccia.CRClasseResistenza
        resistenze = [Enum].GetValues(GetType(GeoClasseRoccia.CRClasseResistenza))
        resistenza = Array.IndexOf(resistenze, m_cro.ClasseResistenza)
        c_roc_res.SelectedIndex = resistenza

        ' Continuity class, found the same way as the classes above.
        Dim continuita As Integer
        Dim continuitas() As GeoClasseRoccia.CRClasseContinuita
        continuitas = [Enum].GetValues(GetType(GeoClasseRoccia.CRClasseContinuita))
        continuita = Array.IndexOf(continuitas, m_cro.ClasseContinuita)
        c_roc_con.SelectedIndex = continuita
    End Sub

#End Region

#Region "Gestione Eventi"

    ''' <summary>
    ''' ISDatoCambiatoEvent is the delegate field Visual Basic declares for the event; it is Nothing
    ''' when nobody has subscribed. Otherwise each handler is called in subscription order with this
    ''' control as sender and EventArgs.Empty, and an exception in one stops the rest from running.
    ''' </summary>
    Private Sub SegnalaDatoCambiato()
        'notifica l'evento pubblico (se richiesto)
        If (ISDatoCambiatoEvent Is Nothing) Then Exit Sub
        For Each d As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList
            d.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub


    ''' <summary>
    ''' Runs on a user tab switch: moves the marker image, maps index 0 to Terreno and 1 to Roccia
    ''' and any other index to Indefinito, then signals. m_cte and m_cro are untouched, so switching
    ''' back shows the earlier choices.
    ''' </summary>
    Private Sub c_tab_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_tab.SelectedIndexChanged
        If m_eventoff Then Exit Sub

        'tabs
        For i As Integer = 0 To c_tab.TabCount - 1
            If i = c_tab.SelectedIndex Then
                c_tab.TabPages(i).ImageIndex = 0
            Else
                c_tab.TabPages(i).ImageIndex = -1
            End If
        Next

        'tipoterreno
        Select Case c_tab.SelectedIndex
            Case 0
                m_tip = Geo.TipoTerreno.Terreno
            Case 1
                m_tip = Geo.TipoTerreno.Roccia
            Case Else
                m_tip = Geo.TipoTerreno.Indefinito
        End Select

        'segnala
        Call SegnalaDatoCambiato()

    End Sub

    Private Sub c_ter_sot_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ter_sot.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        ' A negative index, as when CtrAggiorna cleared the selection, would be out of range for
        ' ts.
        If c_ter_sot.SelectedIndex < 0 Then Exit Sub
        Dim ts As GeoClasseTerreno.SUSottoGruppo()
        ts = [Enum].GetValues(GetType(GeoClasseTerreno.SUSottoGruppo))
        ' Position maps straight to value as filled by CtrImposta: SelectedIndex 0 stores the
        ' first SUSottoGruppo value from GetValues.
        m_cte.Sottogruppo = ts(c_ter_sot.SelectedIndex)
        'aggiorna i controlli della stessa classe
        m_eventoff = True
        ' Re-selects every combo from the fields, so group and category show whatever m_cte holds
        ' after the assignment.
        Call CtrAggiorna()
        m_eventoff = False
        'segnala
        Call SegnalaDatoCambiato()

    End Sub

    ''' <summary>
    ''' Owner-draws each subgroup item: background by selection state, a 25-pixel swatch at the left
    ''' coloured by the subgroup's category and overlaid with a pattern for its soil kind, then the
    ''' item text 2 pixels further right. Example: with bounds 200 x 20 the swatch is 25 x 16 at Y +
    ''' 2 and the text box starts at X + 27, 173 wide.
    ''' </summary>
    Private Sub c_ter_sot_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles c_ter_sot.DrawItem
        Dim i As Integer = e.Index
        Dim g As Graphics = e.Graphics
        Dim ar As Rectangle = e.Bounds
        Dim c_brush As Brush
        Dim c_ft As Font = e.Font
        Dim c_sf As New StringFormat
        Dim cate As GeoClasseTerreno.SUCategoria

        c_sf.Alignment = StringAlignment.Near
        c_sf.LineAlignment = StringAlignment.Near
        ' EllipsisPath removes the middle of text that does not fit and puts an ellipsis there.
        c_sf.Trimming = StringTrimming.EllipsisPath

        'disegna lo sfondo
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            g.FillRectangle(SystemBrushes.Highlight, ar)
        Else
            g.FillRectangle(SystemBrushes.Window, ar)
        End If

        'disegna i bordi e l'immagine del terreno
        ar.Y = ar.Y + 2
        ar.Height = ar.Height - 4
        Dim ts As GeoClasseTerreno.SUSottoGruppo()
        ts = [Enum].GetValues(GetType(GeoClasseTerreno.SUSottoGruppo))

        ' e.Index is -1 when there is no item to draw; the category then stays Indefinito, so the
        ' swatch takes BackColor and gets neither pattern nor text.
        cate = GeoClasseTerreno.SUCategoria.Indefinito
        If i >= 0 Then
            cate = GeoClasseTerreno.CategoriaDaSottogruppo(ts(i))
        End If

        Dim rq As New Rectangle(ar.X, ar.Y, 25, ar.Height)
        Select Case cate
            Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
                c_brush = New SolidBrush(AppColoriStandard.ColoreTerrenoCoesivo)
            Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
                c_brush = New SolidBrush(AppColoriStandard.ColoreTerrenoNonCoesivo)
            Case GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica
                c_brush = New SolidBrush(AppColoriStandard.ColoreTerrenoOrganico)
            Case Else
                c_brush = New SolidBrush(e.BackColor)
        End Select
        g.FillRectangle(c_brush, rq)
        c_brush.Dispose()

        'immagine
        Dim c_img As Image
        c_img = Nothing
        If i >= 0 Then
        ' The four G codes share one pattern, the four S codes another, OL, ML and MH a third, CL,
        ' OH and CH a fourth; any other subgroup value gets the organic pattern.
        Select Case ts(i)
            Case GeoClasseTerreno.SUSottoGruppo.GW, GeoClasseTerreno.SUSottoGruppo.GP, GeoClasseTerreno.SUSottoGruppo.GM, GeoClasseTerreno.SUSottoGruppo.GC
                c_img = Risorse.CaricaImmagine(AppImmaginiStandard.RetinoTerrenoNonCoesivoGhiaia)
            Case GeoClasseTerreno.SUSottoGruppo.SW, GeoClasseTerreno.SUSottoGruppo.SP, GeoClasseTerreno.SUSottoGruppo.SM, GeoClasseTerreno.SUSottoGruppo.SC
                c_img = Risorse.CaricaImmagine(AppImmaginiStandard.RetinoTerrenoNonCoesivoSabbia)
            Case GeoClasseTerreno.SUSottoGruppo.OL, GeoClasseTerreno.SUSottoGruppo.ML, GeoClasseTerreno.SUSottoGruppo.MH
                c_img = Risorse.CaricaImmagine(AppImmaginiStandard.RetinoTerrenoCoesivoLimo)
            Case GeoClasseTerreno.SUSottoGruppo.CL, GeoClasseTerreno.SUSottoGruppo.OH, GeoClasseTerreno.SUSottoGruppo.CH
                c_img = Risorse.CaricaImmagine(AppImmaginiStandard.RetinoTerrenoCoesivoArgilla)
            Case Else
                c_img = Risorse.CaricaImmagine(AppImmaginiStandard.RetinoTerrenoOrganico)
        End Select
        End If
        If Not IsNothing(c_img) Then
            'crea il brush
            Dim c_tb As New TextureBrush(c_img)
            ' The tile repeats at 75% of the image size inside the swatch; brush and image are
            ' disposed once drawn.
            c_tb.ScaleTransform(0.75, 0.75)
            g.FillRectangle(c_tb, rq)
            c_tb.Dispose()
            c_img.Dispose()
        End If

        'disegna il testo
        If (i >= 0) AndAlso ((ar.Width - 25 - 2) > 1) Then
            Dim c_s As String = c_ter_sot.Items.Item(i).ToString
            Dim rs As New System.Drawing.Rectangle(ar.X + 25 + 2, ar.Y, ar.Width - 25 - 2, ar.Height)
            c_brush = New SolidBrush(e.ForeColor)
            g.DrawString(c_s, c_ft, c_brush, rs, c_sf)
            c_brush.Dispose()
        End If
        c_sf.Dispose()
    End Sub

    Private Sub c_ter_cat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ter_cat.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        ' Same guard as the subgroup handler.
        If c_ter_cat.SelectedIndex < 0 Then Exit Sub
        Dim ca As GeoClasseTerreno.SUCategoria()
        ca = [Enum].GetValues(GetType(GeoClasseTerreno.SUCategoria))
        ' Stored by position in GetValues, as the combo was filled.
        m_cte.Categoria = ca(c_ter_cat.SelectedIndex)
        'aggiorna i controlli della stessa classe
        m_eventoff = True
        ' Refreshes all combos so group and subgroup show m_cte as it stands after the new
        ' category.
        Call CtrAggiorna()
        m_eventoff = False
        'segnala
        Call SegnalaDatoCambiato()

    End Sub
    Private Sub c_ter_gru_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_ter_gru.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        ' Same guard as the subgroup handler.
        If c_ter_gru.SelectedIndex < 0 Then Exit Sub
        Dim ts As GeoClasseTerreno.SUGruppo()
        ts = [Enum].GetValues(GetType(GeoClasseTerreno.SUGruppo))
        ' Stored by position in GetValues, then all combos are refreshed.
        m_cte.Gruppo = ts(c_ter_gru.SelectedIndex)
        'aggiorna i controlli della stessa classe
        m_eventoff = True
        Call CtrAggiorna()
        m_eventoff = False
        'segnala
        Call SegnalaDatoCambiato()

    End Sub
    Private Sub c_roc_res_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_roc_res.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        ' Same guard as the soil handlers.
        If c_roc_res.SelectedIndex < 0 Then Exit Sub
        Dim ts As GeoClasseRoccia.CRClasseResistenza()
        ts = [Enum].GetValues(GetType(GeoClasseRoccia.CRClasseResistenza))
        ' Only m_cro changes; the refresh still rewrites every combo from the fields.
        m_cro.ClasseResistenza = ts(c_roc_res.SelectedIndex)
        'aggiorna i controlli della stessa classe
        m_eventoff = True
        Call CtrAggiorna()
        m_eventoff = False
        'segnala
        Call SegnalaDatoCambiato()

    End Sub

    Private Sub c_roc_con_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles c_roc_con.SelectedIndexChanged
        If m_eventoff Then Exit Sub
        ' Same guard as the soil handlers.
        If c_roc_con.SelectedIndex < 0 Then Exit Sub
        Dim ts As GeoClasseRoccia.CRClasseContinuita()
        ts = [Enum].GetValues(GetType(GeoClasseRoccia.CRClasseContinuita))
        ' Stored by position in GetValues, as the combo was filled.
        m_cro.ClasseContinuita = ts(c_roc_con.SelectedIndex)
        'aggiorna i controlli della stessa classe
        m_eventoff = True
        Call CtrAggiorna()
        m_eventoff = False
        'segnala
        Call SegnalaDatoCambiato()

    End Sub

    ''' <summary>
    ''' Same layout as c_ter_sot_DrawItem, but every item gets the same rock colour and pattern;
    ''' only the text differs, and the swatch is drawn even when e.Index is -1.
    ''' </summary>
    Private Sub c_roc_con_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles c_roc_con.DrawItem
        Dim i As Integer = e.Index
        Dim g As Graphics = e.Graphics
        Dim ar As Rectangle = e.Bounds
        Dim c_brush As Brush
        Dim c_ft As Font = e.Font
        Dim c_sf As New StringFormat

        c_sf.Alignment = StringAlignment.Near
        c_sf.LineAlignment = StringAlignment.Near
        c_sf.Trimming = StringTrimming.EllipsisPath

        'disegna lo sfondo
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            g.FillRectangle(SystemBrushes.Highlight, ar)
        Else
            g.FillRectangle(SystemBrushes.Window, ar)
        End If

        'disegna i bordi e l'immagine della roccia
        ar.Y = ar.Y + 2
        ar.Height = ar.Height - 4
        ' Swatch 25 pixels wide at the left of the shrunken bounds.
        Dim rq As New Rectangle(ar.X, ar.Y, 25, ar.Height)
        c_brush = New SolidBrush(AppColoriStandard.ColoreRoccia)
        g.FillRectangle(c_brush, rq)
        c_brush.Dispose()
        Dim c_img As Image
        c_img = Risorse.CaricaImmagine(AppImmaginiStandard.RetinoRoccia)
        'crea il brush
        Dim c_tb As New TextureBrush(c_img)
        ' Tile drawn at 75% of the image size, as for the soil pattern.
        c_tb.ScaleTransform(0.75, 0.75)
        g.FillRectangle(c_tb, rq)
        c_tb.Dispose()
        c_img.Dispose()


        'disegna il testo
        If (i >= 0) AndAlso ((ar.Width - 25 - 2) > 1) Then
            Dim c_s As String = c_roc_con.Items.Item(i).ToString
            Dim rs As New System.Drawing.Rectangle(ar.X + 25 + 2, ar.Y, ar.Width - 25 - 2, ar.Height)
            c_brush = New SolidBrush(e.ForeColor)
            g.DrawString(c_s, c_ft, c_brush, rs, c_sf)
            c_brush.Dispose()
        End If
        c_sf.Dispose()
    End Sub

#End Region

End Class
