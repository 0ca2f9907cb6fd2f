' Provides the shared glue between the beam database (DBTravPrec) and the Windows Forms and
' mini-CAD controls. It covers owner-drawn section items, combo boxes and range strings for steps,
' cases and conditions, mapping between a TrackBar and a longitudinal coordinate x, hit-testing of
' drawn objects by reading the key=value parameter text attached to them, and on-hover value
' labels for diagrams. The user sees 1-based numbers while db uses 0-based indices, so each parse
' subtracts one and each format adds one. Combos that start with an "all" entry shift every index
' by one, and the matching recupera_ functions undo that by subtracting one. The diagram label
' path runs from visualizza_info_diagramma, which checks layers and styles, to a type-specific
' handler that redraws the single polyline, then a valori_ routine that computes the value and its
' texts, and finally visualizza_info_diagramma_testo, which places the label; g_dp supplies
' colours, scale factors and unit formatting throughout.
Option Strict Off
Imports System.Math
Imports MideVan, System.Drawing
Imports MideVan03
Module WinCtr

#Region "drawitem liste"

    ''' <summary>
    ''' Owner-draw handler for a list of sections. e.Index is used directly as the section index in
    ''' db, so the list must hold exactly one item per section, in db order. Each item gets a
    ''' background fill, a centred section picture, the 1-based item number drawn as a large
    ''' outlined translucent path over the picture, and a 15-pixel title strip along the bottom
    ''' holding the section name.
    ''' </summary>
    Friend Sub sez_drawitem(ByVal db As DBTravPrec, _
                            ByVal sender As Object, _
                            ByVal e As System.Windows.Forms.DrawItemEventArgs)
        Dim i As Integer = e.Index
        Dim gr As Graphics = e.Graphics
        Dim r As Rectangle = e.Bounds
        Dim str As String
        Dim grcont As RectangleF
        Dim grtit As RectangleF
        Dim im As Image = Nothing
        Dim font As Font
        ' A single StringFormat serves both the number and the title: centred horizontally and
        ' vertically, no wrapping, and path-style ellipsis when the text is too wide for its box.
        Dim sfin As New StringFormat(StringFormatFlags.NoWrap)
        sfin.Alignment = StringAlignment.Center
        sfin.LineAlignment = StringAlignment.Center
        sfin.Trimming = StringTrimming.EllipsisPath
        Dim brnumero As Brush
        Dim brsfondo As New SolidBrush(Color.LightGray)
        'disegnamo indipendentemente dallo stato la parte inferiore
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            gr.FillRectangle(SystemBrushes.Highlight, r)
        Else
            gr.FillRectangle(SystemBrushes.Window, r)
        End If
        ' Shrinking the bounds by 2 pixels at the top and 2 at the bottom leaves a gap between
        ' adjacent items; for example, bounds at Y=0 with height 100 become Y=2 with height 96.
        r.Y += 2
        r.Height -= 4
        'calcoliamo lo spazio per il titolo e per il contenuto
        grcont = New RectangleF(r.X, r.Y, r.Width, r.Height - 15)
        'disegnamo il contenuto centrato
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            ' The picture side is the smaller of the width and the height left after reserving 15
            ' pixels for the title, so a square image always fits. For example, a 120x96 area
            ' gives Min(120, 81) = 81.
            im = img_prop_sezione(db, i, False, False, False, _
                                  Min(r.Width, r.Height - 15), _
                                  SystemColors.Highlight)
        Else
            im = img_prop_sezione(db, i, False, False, False, _
                                  Min(r.Width, r.Height - 15), _
                                  SystemColors.Window)
        End If

        ImmagineCentrataMm(gr, _
                           im, _
                           grcont)
        ' A new picture is built on every paint, so it is released here right after drawing.
        im.Dispose()
        'disegnamo il numero della pezzatura
        grcont = New RectangleF(r.X, r.Y + 15, r.Width, r.Height - 30)
        ' The number font is 80 pixels in GraphicsUnit.Pixel, taking only the family name from the
        ' list font, so its size does not follow the control's font size.
        font = New Font(e.Font.FontFamily.Name, _
                       80, _
                       FontStyle.Bold, _
                       GraphicsUnit.Pixel)
        ' Shown 1-based: item index 0 is drawn as "1".
        str = String.Format("{0}", i + 1)
        ' The number is turned into a GraphicsPath inside an area moved 15 pixels down and 30
        ' pixels shorter, so it can be both outlined and filled rather than drawn as plain text.
        Dim gp As Drawing2D.GraphicsPath = PathDaString(str, gr, grcont, font, sfin)
        ' The fill uses a global parameter colour with its alpha multiplied by 0.75, and the
        ' outline uses black at 0.75 alpha, so the section picture stays visible beneath the
        ' number.
        Dim bruneta As New SolidBrush(Col.MoltiplicaAlpha(g_dp.ParGlo(0).ParColor(1), 0.75))
        Dim penbordo As New Pen(Col.MoltiplicaAlpha(Color.Black, 0.75), 2.0F)
        ' The outline is drawn before the fill, so the fill covers the inner half of the 2-pixel
        ' pen and the visible border ends up thinner.
        gr.DrawPath(penbordo, gp)
        gr.FillPath(bruneta, gp)
        gp.Dispose()
        penbordo.Dispose()
        bruneta.Dispose()
        font.Dispose()

        'disegnamo il titolo
        grtit = New RectangleF(r.X, r.Y + r.Height - 15, r.Width, 15)
        font = New Font(e.Font.FontFamily.Name, _
                        12, _
                        FontStyle.Bold, _
                        GraphicsUnit.Pixel)
        ' The title comes from se3_nome_sezione_ for the same index. Because sfin uses NoWrap, a
        ' long name stays on one line and is shortened with an ellipsis.
        str = db.se3_nome_sezione_(i, False, True)
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            brnumero = SystemBrushes.HighlightText
        Else
            brnumero = SystemBrushes.WindowText
        End If
        gr.DrawString(str, font, brnumero, grtit, sfin)
        font.Dispose()
        ' The StringFormat and the remaining brush are created per paint, so they are released
        ' here; the system brushes are not disposed because they are shared.
        sfin.Dispose()
        brsfondo.Dispose()
    End Sub

#End Region


#Region "dis_costruzioni_trave_lato"

    ''' <summary>
    ''' Adds the side outline of the beam to the CAD as construction geometry. For each interval j,
    ''' the outline runs from progressive ln2_progr(j) to ln2_progr(j + 1), so ln2_progr must hold
    ''' ln2_ninter + 1 entries. Intervals whose two end sections are not compatible are skipped.
    ''' Each outline is a closed quadrilateral joining the bottom (ymiG) and top (ymaG) of the start
    ''' and end sections, shifted vertically by dy.
    ''' </summary>
    Friend Sub dis_costruzioni_trave_lato(ByVal db As DBTravPrec, ByVal cmc As MideVan.CtrMiniCad, _
                                          ByVal dy As Double, ByVal copf As Double)
        Dim pr As G2dPolilinea

        ' One 5-vertex polyline is reused for every interval; vertex 4 repeats vertex 0 so the
        ' outline is closed.
        Dim ppol As New MideVan.G2dPolilinea(5)

        For j As Integer = 0 To db.ln2_ninter - 1
            Dim isez As Integer
            Dim jsez As Integer
            Dim xi As Double
            Dim xj As Double

            isez = db.ln2_punse1(j)
            xi = db.ln2_progr(j)
            jsez = db.ln2_punse2(j)
            xj = db.ln2_progr(j + 1)

            If db.se3_sezioni_compatibili_(isez, jsez) Then
                ' Vertex order is bottom-start, bottom-end, top-end, top-start. Because the two
                ' sections may have different heights, the outline can be a trapezoid rather than
                ' a rectangle.
                ppol.Vertice(0) = New G2dPunto(xi, db.se2_ymiG(isez) + dy)
                ppol.Vertice(1) = New G2dPunto(xj, db.se2_ymiG(jsez) + dy)
                ppol.Vertice(2) = New G2dPunto(xj, db.se2_ymaG(jsez) + dy)
                ppol.Vertice(3) = New G2dPunto(xi, db.se2_ymaG(isez) + dy)
                ppol.Vertice(4) = ppol.Vertice(0)

                ' The polyline handed to the CAD is the one returned by Trasportato with copf, not
                ' ppol itself, which is overwritten on the next iteration.
                pr = ppol.Trasportato(copf, False)
                cmc.CadTrappolaCostruzioniAggiungi(pr)

            End If
        Next

    End Sub

#End Region


#Region "Step"

    ''' <summary>
    ''' Turns user text such as "1,3-5" into 0-based step indices, keeping only those below
    ''' sp2_numero. For example, "0,2-4,9" with 5 steps parses to 0,2,3,4,9, becomes -1,1,2,3,8
    ''' after the shift, and ends as 1,2,3.
    ''' </summary>
    Friend Function step_da_stringa(ByVal db As DBTravPrec, ByVal s As String) As Integer()
        Dim st As Integer()
        'prima lo parsifichiamo in base al separatore predefinito
        st = Util.ParseListaInteri(s, _
                                   ",", _
                                   "-")
        'poi siottiene un array monodimensionale di interi ordinati
        'passiamo agli indici di programma
        For i As Integer = 0 To st.Length - 1
            ' The shift to 0-based indices happens before the range check, so a user value of 0
            ' becomes -1 and is dropped.
            st(i) -= 1
        Next
        'e rimuoviamo quelli fuori dai limiti
        Dim lt As New List(Of Integer)(st)
        Dim ipos As Integer = 0
        ' ipos advances only when an element is kept, because RemoveAt moves the next element into
        ' the same position and it must be checked too.
        Do While ipos < lt.Count
            If lt(ipos) < 0 OrElse lt(ipos) >= db.sp2_numero Then
                lt.RemoveAt(ipos)
            Else
                ipos += 1
            End If
        Loop
        step_da_stringa = lt.ToArray
    End Function

    ''' <summary>
    ''' Inverse of step_da_stringa for a contiguous range. The pair is ordered, clamped to [0,
    ''' sp2_numero - 1] and written 1-based. For example, (4, 1) with 3 steps is swapped to (1, 4),
    ''' clamped to (1, 2) and returned as "2 - 3". With no steps, ps1 becomes -1, is less than ps0 =
    ''' 0, and the result is the empty string.
    ''' </summary>
    Friend Function stringa_da_step(ByVal db As DBTravPrec, _
                                    ByVal ps0 As Integer, _
                                    ByVal ps1 As Integer) As String
        ' Scambia is called only when the pair is out of order, so the clamping below always works
        ' on a low and a high end.
        If ps0 > ps1 Then Scambia(ps0, ps1)
        ps0 = Max(ps0, 0)
        ps1 = Min(ps1, db.sp2_numero - 1)
        If ps0 = ps1 Then
            'stringa senza trattino
            stringa_da_step = String.Format("{0}", ps0 + 1)
        ElseIf ps1 > ps0 Then
            stringa_da_step = String.Format("{0} - {1}", _
                                            ps0 + 1, _
                                            ps1 + 1)
        Else
            stringa_da_step = String.Empty
        End If
    End Function

    ''' <summary>
    ''' Fills a step combo whose item 0 is "Tutti gli Step (1 - n)" followed by one label per step,
    ''' so item i + 1 is step i. The list is rebuilt only when its count differs from sp2_numero +
    ''' 1; otherwise the texts are rewritten in place. BeginUpdate and EndUpdate bracket the changes
    ''' so the control repaints once.
    ''' </summary>
    Friend Sub imposta_combo_step_multi(ByVal db As DBTravPrec, _
                                      ByVal cmb As ComboBox, _
                                      ByVal pstep As Integer)
        Dim str As String

        cmb.BeginUpdate()

        ' With zero steps the combo is simply emptied; the selection check below then never
        ' passes, because the item count is 0.
        If db.sp2_numero = 0 Then
            cmb.Items.Clear()
        ElseIf cmb.Items.Count <> db.sp2_numero + 1 Then
            cmb.Items.Clear()
            cmb.Items.Add(String.Format("Tutti gli Step (1 - {0})", db.sp2_numero))
            For i As Integer = 0 To db.sp2_numero - 1
                str = db.sp3_etichetta_step_(i, True)
                cmb.Items.Add(str)
            Next
        Else
            ' Rewriting the items in place keeps the current SelectedIndex, which a Clear would
            ' reset to -1.
            cmb.Items(0) = String.Format("Tutti gli Step (1 - {0})", db.sp2_numero)
            For i As Integer = 0 To db.sp2_numero - 1
                str = db.sp3_etichetta_step_(i, True)
                cmb.Items(i + 1) = str
            Next
        End If
        ' The selection is changed only when it differs and is in range. For example, pstep = 2
        ' with 4 steps selects item 3; pstep = -1 selects item 0, the "all" entry; pstep = 7 maps
        ' to 8, which is not below 5 items, so the selection is left as it is.
        If cmb.SelectedIndex <> pstep + 1 AndAlso pstep + 1 >= 0 AndAlso pstep + 1 < cmb.Items.Count Then
            cmb.SelectedIndex = pstep + 1
        End If
        cmb.EndUpdate()
    End Sub

    ''' <summary>
    ''' Inverse of imposta_combo_step_multi. Item 0 gives -1, meaning all steps; item k gives step k
    ''' - 1; and no selection (-1) gives -2.
    ''' </summary>
    Friend Function recupera_step_da_combo_multi(ByVal db As DBTravPrec, _
                                                 ByVal cmb As ComboBox) As Integer
        'Ad Itemindex(0) corrisponde l'indice n.-1
        'quindi basta riottenere l'indice precedente
        recupera_step_da_combo_multi = cmb.SelectedIndex - 1
    End Function

    ''' <summary>
    ''' Same scheme as imposta_combo_step_multi but without the "all" entry, so item i is step i and
    ''' pstep is used unshifted. Note that here pstep comes before the combo in the parameter list.
    ''' </summary>
    Friend Sub imposta_combo_step_semplice(ByVal db As DBTravPrec, _
                                            ByVal pstep As Integer, _
                                            ByVal cmb As ComboBox)
        cmb.BeginUpdate()

        If db.sp2_numero = 0 Then
            cmb.Items.Clear()
        ElseIf cmb.Items.Count <> db.sp2_numero Then
            cmb.Items.Clear()
            For i As Integer = 0 To db.sp2_numero - 1
                cmb.Items.Add(db.sp3_etichetta_step_(i, True))
            Next
        Else
            For i As Integer = 0 To db.sp2_numero - 1
                cmb.Items(i) = db.sp3_etichetta_step_(i, True)
            Next
        End If
        If cmb.SelectedIndex <> pstep AndAlso pstep >= 0 AndAlso pstep < cmb.Items.Count Then
            cmb.SelectedIndex = pstep
        End If
        cmb.EndUpdate()
    End Sub

#End Region

#Region "Casi"

    ''' <summary>
    ''' Load-case version of imposta_combo_step_multi over cs2_numero. Item 0 is "Tutti i Casi (1 -
    ''' n)" and item i + 1 is case i. pcas = -1 selects the "all" entry, and an out-of-range pcas
    ''' leaves the selection unchanged.
    ''' </summary>
    Friend Sub imposta_combo_casi(ByVal db As DBTravPrec, _
                                  ByVal cmb As ComboBox, _
                                  ByVal pcas As Integer)
        Dim str As String

        cmb.BeginUpdate()

        If db.cs2_numero = 0 Then
            cmb.Items.Clear()
        ElseIf cmb.Items.Count <> db.cs2_numero + 1 Then
            cmb.Items.Clear()
            cmb.Items.Add(String.Format("Tutti i Casi (1 - {0})", db.cs2_numero))
            For i As Integer = 0 To db.cs2_numero - 1
                str = db.cs3_etichetta_caso_(i, True)
                cmb.Items.Add(str)
            Next
        Else
            cmb.Items(0) = String.Format("Tutti i Casi (1 - {0})", db.cs2_numero)
            For i As Integer = 0 To db.cs2_numero - 1
                str = db.cs3_etichetta_caso_(i, True)
                cmb.Items(i + 1) = str
            Next
        End If
        If cmb.SelectedIndex <> pcas + 1 AndAlso pcas + 1 >= 0 AndAlso pcas + 1 < cmb.Items.Count Then
            cmb.SelectedIndex = pcas + 1
        End If
        cmb.EndUpdate()

    End Sub

    ''' <summary>
    ''' Inverse of imposta_combo_casi: item 0 gives -1 for all cases, item k gives case k - 1, and
    ''' no selection gives -2.
    ''' </summary>
    Friend Function recupera_caso_da_combo(ByVal db As DBTravPrec, _
                                                 ByVal cmb As ComboBox) As Integer
        'Ad Itemindex(0) corrisponde l'indice n.-1
        'quindi basta riottenere l'indice precedente
        recupera_caso_da_combo = cmb.SelectedIndex - 1
    End Function

#End Region

#Region "Condizioni"

    ''' <summary>
    ''' Same parsing as step_da_stringa but bounded by cd2_numero. When ef is true, conditions
    ''' flagged by cd3_fissa_ are also dropped. For example, "1-4" with 4 conditions and condition
    ''' index 1 fixed gives 0,1,2,3, which becomes 0,2,3 with ef true.
    ''' </summary>
    Friend Function condizioni_da_stringa(ByVal db As DBTravPrec, _
                                          ByVal s As String, _
                                          ByVal ef As Boolean) As Integer()
        Dim co As Integer()

        'prima lo parsifichiamo in base al separatore predefinito
        co = Util.ParseListaInteri(s, _
                                   ",", _
                                   "-")
        'poi siottiene un array monodimensionale di interi ordinati
        'passiamo agli indici di programma
        For i As Integer = 0 To co.Length - 1
            co(i) -= 1
        Next
        'e rimuoviamo quelli fuori dai limiti
        Dim lt As New List(Of Integer)(co)
        Dim ipos As Integer = 0
        Do While ipos < lt.Count
            ' OrElse short-circuits, so cd3_fissa_ is only ever called with an index already known
            ' to lie in [0, cd2_numero).
            If lt(ipos) < 0 OrElse lt(ipos) >= db.cd2_numero OrElse (ef AndAlso db.cd3_fissa_(lt(ipos))) Then
                lt.RemoveAt(ipos)
            Else
                ipos += 1
            End If
        Loop
        condizioni_da_stringa = lt.ToArray
    End Function

    ''' <summary>
    ''' Builds the 1-based text for conditions pc0..pc1 after ordering and clamping them as in
    ''' stringa_da_step. With ef false it gives "a" or "a - b". With ef true, fixed conditions are
    ''' left out: a single fixed condition gives the empty string, and a range lists only the
    ''' non-fixed numbers. For example, 0..4 with index 2 fixed collects 1,2,4,5 for
    ''' Util.StringaDaElencoInteriOrdinato.
    ''' </summary>
    Friend Function stringa_da_condizioni(ByVal db As DBTravPrec, _
                                          ByVal pc0 As Integer, _
                                          ByVal pc1 As Integer, _
                                          ByVal ef As Boolean) As String
        Dim cf As List(Of Integer)
        If pc0 > pc1 Then Scambia(pc0, pc1)
        pc0 = Max(pc0, 0)
        pc1 = Min(pc1, db.cd2_numero - 1)
        If pc0 = pc1 Then
            If ef AndAlso db.cd3_fissa_(pc0) Then
                stringa_da_condizioni = String.Empty
            Else
                'stringa con ritorno indice basato 1
                stringa_da_condizioni = String.Format("{0}", pc0 + 1)
            End If
        ElseIf pc1 > pc0 Then
            ' With ef true the range may have holes, so the plain "a - b" form cannot be used; the
            ' list is compacted with the same "," and "-" separators that condizioni_da_stringa
            ' parses.
            If ef Then
                cf = New List(Of Integer)
                ' i + 1 keeps the collected numbers 1-based, matching the user-facing text.
                For i As Integer = pc0 To pc1
                    If Not db.cd3_fissa_(i) Then
                        cf.Add(i + 1)
                    End If
                Next
                stringa_da_condizioni = Util.StringaDaElencoInteriOrdinato(cf.ToArray, ",", "-", False)
            Else
                stringa_da_condizioni = String.Format("{0} - {1}", _
                                                pc0 + 1, _
                                                pc1 + 1)
            End If
        Else
            stringa_da_condizioni = String.Empty
        End If
    End Function


    ''' <summary>
    ''' Always clears and rebuilds the condition combo. When more than one condition is not fixed,
    ''' item 0 is a summary range string covering every non-fixed condition; then one label follows
    ''' for each non-fixed condition in db order. The first item is selected whenever any non-fixed
    ''' condition exists. When none exist, the combo is left empty with no selection.
    ''' </summary>
    Friend Sub imposta_combo_condizioni(ByVal db As DBTravPrec, _
                                        ByVal cmb As ComboBox)
        Dim str As String
        Dim numnf As Integer

        numnf = db.cd3_numero_non_fisse_
        cmb.BeginUpdate()

        cmb.Items.Clear()
        ' With a single non-fixed condition the summary would duplicate its only label, so it is
        ' added only for two or more.
        If numnf > 1 Then
            'inseriamo le voci del riepilogo se c'e piu' di una condizione non fissa
            cmb.Items.Add(stringa_da_condizioni(db, 0, db.cd2_numero - 1, True))
        End If
        If numnf > 0 Then
            'inseriamo le voci sigole
            For i As Integer = 0 To db.cd2_numero - 1
                If Not db.cd3_fissa_(i) Then
                    str = db.cd3_etichetta_condizione_(i, True)
                    cmb.Items.Add(str)
                End If
            Next
            'posizioniamo sulla prima voce
            cmb.SelectedIndex = 0
        End If
        cmb.EndUpdate()

    End Sub

    ''' <summary>
    ''' Reads the chosen conditions back as 0-based indices. When the combo can hold a summary
    ''' (numnf &gt; 1) and SelectedIndex is 0 or -1, the combo text is parsed as a list with fixed
    ''' conditions removed, so free text typed into the box is also honoured. Otherwise the text is
    ''' matched against each condition label and a one-element array is returned.
    ''' </summary>
    Friend Function recupera_condizioni_da_combo(ByVal db As DBTravPrec, _
                                                 ByVal cmb As ComboBox) As Integer()
        Dim numnf As Integer
        Dim co As Integer()

        numnf = db.cd3_numero_non_fisse_

        ' Starting from an empty array means an unmatched label yields no conditions rather than
        ' Nothing.
        co = New Integer() {}

        If numnf > 1 AndAlso cmb.SelectedIndex <= 0 Then
            co = condizioni_da_stringa(db, cmb.Text, True)
        Else
            For i As Integer = 0 To db.cd2_numero - 1
                ' Matching is by label text, so labels must be distinct; the first equal label
                ' wins.
                If cmb.Text = db.cd3_etichetta_condizione_(i, True) Then
                    co = New Integer(0) {}
                    co(0) = i
                    Exit For
                End If
            Next

        End If
        recupera_condizioni_da_combo = co
    End Function

    ''' <summary>
    ''' Selects the combo item whose text equals the label of condition pcond. If no item matches,
    ''' the selection is left unchanged. The label is recomputed on each pass but is the same every
    ''' time.
    ''' </summary>
    Friend Sub seleziona_condizione_in_combo(ByVal db As DBTravPrec, _
                                        ByVal cmb As ComboBox, _
                                        ByVal pcond As Integer)
        Dim sic As String
        Dim spc As String
        For i As Integer = 0 To cmb.Items.Count - 1
            sic = cmb.Items(i).ToString
            spc = db.cd3_etichetta_condizione_(pcond, True)
            If sic = spc Then
                cmb.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' Draws the error display for both end sections of the interval containing x.
    ''' ln3_intervallo_da_x_ returns a negative value when no interval is found, and then nothing is
    ''' drawn.
    ''' </summary>
    Friend Sub dis_sez_errore(ByVal db As DBTravPrec, ByVal dis As MideVan.CtrMiniCad, ByVal x As Double)
        Dim isez As Integer
        Dim jsez As Integer
        Dim ii As Integer

        ii = db.ln3_intervallo_da_x_(x, 0)
        If ii >= 0 Then
            db.ln3_sezioni(ii, isez, jsez)
            dis_err_sezione(db, isez, dis)
            dis_err_sezione(db, jsez, dis)
        End If
    End Sub

    ''' <summary>
    ''' Annotates section psez in the cross-section view with a caption "x = ..." below it, a width
    ''' dimension above its top edge, and a height dimension beside its right edge. All three use
    ''' one size, treppi, set in real drawing units so the text scales with the drawing rather than
    ''' the screen.
    ''' </summary>
    Friend Sub dis_sez_progressiva(ByVal db As DBTravPrec, _
                                   ByVal dis As MideVan.CtrMiniCad, _
                                   ByVal x As Double, _
                                   ByVal psez As Integer)
        Dim treppi As Single
        Dim p0 As G2dPunto
        Dim p1 As G2dPunto
        Dim pt As G2dPunto
        Dim tes As String
        Dim qu As CadStileQuota
        Dim te As CadStileTesto

        db.ln3_estremi_zy(False, p0, p1)
        ' treppi is the global factor ParDouble(28) times the diagonal length of the zy extents;
        ' the square root undoes the squared distance. For example, a diagonal of 50 with a factor
        ' of 0.02 gives a text height of 1.
        treppi = CSng(g_dp.ParGlo(0).ParDouble(28) * _
                 sqrt(G2d.DistanzaPuntoPunto2(p0, p1)))

        te = dis.CadStili.AggiungiStileTesto(treppi, "Arial", True)
        te.DimensioniStile = Cad.DimensioniStile.DimensioniReali

        qu = dis.CadStili.AggiungiStileQuota(treppi, "Arial", True)
        qu.DimensioniStile = Cad.DimensioniStile.DimensioniReali

        ' Arrowheads are 20% of the text height and extension lines at most one text height long.
        ' Both derive from treppi, so the whole dimension scales together.
        qu.DisegnaSoloTesto = False
        qu.Testo.Altezza = treppi
        qu.AdattaTesto = g_dp.ParGlo(0).ParBoolean(0)
        qu.DimensioniPuntaFreccia = qu.Testo.Altezza * 0.2!
        qu.StilePuntaFreccia = Cad.TipoPuntaFreccia.ObliquoA
        qu.LunghezzaMaxEstensione = qu.Testo.Altezza


        tes = "x = " & g_dp.UnitaMisura.TestoNumero(x, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
        ' The caption sits at the mid-z of the section, 1.5 text heights below its bottom, and is
        ' anchored top-centre so it hangs below that point.
        pt = New G2dPunto(0.5 * (db.se2_zmiG(psez) + db.se2_zmaG(psez)), db.se2_ymiG(psez) - 1.5 * treppi)
        dis.CadAggiungiTesto(pt, tes, 0, G2d.Allineamento.SopraCentro, String.Empty, Color.LightGray)

        ' p0 and p1 are reused here for the top edge from zmin to zmax. The dimension line is
        ' placed 1.5 text heights above it, and its text is the section width p1.x - p0.x.
        p0 = New G2dPunto(db.se2_zmiG(psez), db.se2_ymaG(psez))
        p1 = New G2dPunto(db.se2_zmaG(psez), db.se2_ymaG(psez))
        pt = p0.Traslato(0, 1.5 * treppi)
        tes = "b(z)=" & g_dp.UnitaMisura.TestoNumero(p1.x - p0.x, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
        dis.CadAggiungiQuota(p0, p1, pt, Cad.TipoQuota.Allineata, tes, G2d.Allineamento.SopraCentro, String.Empty, Color.LightGray)

        ' The vertical dimension runs up the right edge, from ymin to ymax at zmax, and is offset
        ' 1.5 text heights to the right.
        p0 = New G2dPunto(db.se2_zmaG(psez), db.se2_ymiG(psez))
        p1 = New G2dPunto(db.se2_zmaG(psez), db.se2_ymaG(psez))
        pt = p0.Traslato(1.5 * treppi, 0)
        tes = "h(y)=" & g_dp.UnitaMisura.TestoNumero(p1.y - p0.y, UMisConvenzioni.Tipologia.Lunghezze, UMis.OpzTesto.Predefinito.OpzioniNumero)
        dis.CadAggiungiQuota(p0, p1, pt, Cad.TipoQuota.Verticale, tes, G2d.Allineamento.SopraCentro, String.Empty, Color.LightGray)

    End Sub

    ''' <summary>
    ''' Zooms the CAD view to the zy extents of the drawing. When gcom is false, it adds margins on
    ''' the same scale used by dis_sez_progressiva so its annotations fit: 1.5 units to the right,
    ''' 2.5 at the top and 1.5 at the bottom. For example, a diagonal of 50 with a factor of 0.02
    ''' gives a unit of 1. The left side is not enlarged.
    ''' </summary>
    Friend Sub dis_sez_ottimizza(ByVal db As DBTravPrec, _
                                 ByVal dis As MideVan.CtrMiniCad, _
                                 ByVal gcom As Boolean)
        Dim pi As G2dPunto
        Dim pa As G2dPunto

        'ottimizziamo la vista su tutto il disegno corrente
        'deve includere il reticolo di calcolo
        'e deve rientrare nella finestra della vista
        db.ln3_estremi_zy(gcom, pi, pa)
        If Not gcom Then
            Dim ddx As Double
            ddx = g_dp.ParGlo(0).ParDouble(28) * sqrt(G2d.DistanzaPuntoPunto2(pi, pa))
            pa.x += 1.5 * ddx
            ' The top margin is 2.5 units, more than the 1.5 used for the width dimension line,
            ' leaving room for that line's text above it.
            pa.y += 2.5 * ddx
            pi.y -= 1.5 * ddx
        End If

        dis.CadVistaFinestra(pi.x, pi.y, pa.x, pa.y)
    End Sub

#Region "Conversione tra barra e quota x"

    ''' <summary>
    ''' Maps the TrackBar position linearly onto the beam length. For example, Minimum 0, Maximum
    ''' 100, Value 25 and a beam from 0 to 2000 give x = 500. Maximum must differ from Minimum.
    ''' </summary>
    Friend Function quota_x_da_barra(ByVal db As DBTravPrec, ByVal tb As TrackBar) As Double
        Dim qmi As Double
        Dim qma As Double

        db.ln3_estremi_x_intera_trave(qmi, qma)
        quota_x_da_barra = qmi + (tb.Value - tb.Minimum) * (qma - qmi) / (tb.Maximum - tb.Minimum)
    End Function

    ''' <summary>
    ''' Inverse of quota_x_da_barra. x is first clamped into the beam range, and the clamped value
    ''' is written back to the caller through ByRef. It is then mapped to the nearest tick using
    ''' CInt rounding. For example, x = 2100 on a 0-2000 beam becomes 2000 and moves the bar to
    ''' Maximum.
    ''' </summary>
    Friend Sub barra_da_quota_x(ByVal db As DBTravPrec, ByVal tb As TrackBar, ByRef x As Double)
        Dim qmi As Double
        Dim qma As Double
        Dim itb As Integer

        db.ln3_estremi_x_intera_trave(qmi, qma)
        If x < qmi Then
            x = qmi
        ElseIf x > qma Then
            x = qma
        End If
        itb = CInt(tb.Minimum + (x - qmi) * (tb.Maximum - tb.Minimum) / (qma - qmi))
        ' Value is assigned only when it changes, so no redundant ValueChanged event is raised
        ' when the bar is already in place.
        If tb.Value <> itb Then tb.Value = itb
    End Sub

#End Region

#Region "scrittura messaggi su info generici"

    ''' <summary>
    ''' Status text for the longitudinal view, with one decimal and the current culture's
    ''' separators.
    ''' </summary>
    Friend Function info_mouse_long_(ByVal pr As MideVan.G2dPunto) As String
        Dim fmt As String = "x={0:N1};y={1:N1} [cm]"
        info_mouse_long_ = String.Format(fmt, pr.x, pr.y)
    End Function

    ''' <summary>
    ''' Same format for the section view, where the CAD's horizontal coordinate is labelled z.
    ''' </summary>
    Friend Function info_mouse_sez_(ByVal pr As MideVan.G2dPunto) As String
        Dim fmt As String = "z={0:N1};y={1:N1} [cm]"
        info_mouse_sez_ = String.Format(fmt, pr.x, pr.y)
    End Function

#End Region

#Region "Cerca cavo o ferro"

    ''' <summary>
    ''' Returns the cable index attached to the CAD object found within dpix pixels of (x, y), or
    ''' -1. The object type text must contain "Cavo", and its parameter text must hold a "pcav" key
    ''' separated by "=". Integer.Parse throws if that value is not an integer.
    ''' </summary>
    Friend Function ricerca_cavo(ByVal db As DBTravPrec, _
                                 ByVal ccad As CtrMiniCad, _
                                 ByVal x As Integer, ByVal y As Integer, ByVal dpix As Integer) As Integer
        Dim tipo As String = String.Empty
        Dim parm As String = String.Empty
        Dim valo As String = String.Empty
        Dim punt As G2dPunto
        Dim val As String

        ccad.CadRicercaInfo(x, y, _
                            dpix, _
                            tipo, parm, valo, _
                            punt)
        punt = ccad.CadPuntoRealeDaFoglio(punt.x, punt.y)
        ricerca_cavo = -1
        If tipo.Contains("Cavo") Then
            val = String.Empty
            If EstraiStringaDaTesto(parm, _
                                    "pcav", _
                                    val, _
                                    "=") Then
                ricerca_cavo = Integer.Parse(val)
                Exit Function
            End If
        End If
    End Function

    ''' <summary>
    ''' Same lookup as ricerca_cavo for reinforcement bars: the type must contain "Ferro" and the
    ''' index is read from the "pfer" key, with -1 when nothing matches.
    ''' </summary>
    Friend Function ricerca_ferro(ByVal db As DBTravPrec, _
                                  ByVal ccad As CtrMiniCad, _
                                  ByVal x As Integer, ByVal y As Integer, ByVal dpix As Integer) As Integer
        Dim tipo As String = String.Empty
        Dim parm As String = String.Empty
        Dim valo As String = String.Empty
        Dim punt As G2dPunto
        Dim val As String

        ccad.CadRicercaInfo(x, y, _
                            dpix, _
                            tipo, parm, valo, _
                            punt)
        punt = ccad.CadPuntoRealeDaFoglio(punt.x, punt.y)
        ricerca_ferro = -1
        If tipo.Contains("Ferro") Then
            val = String.Empty
            If EstraiStringaDaTesto(parm, _
                                    "pfer", _
                                    val, _
                                    "=") Then
                ricerca_ferro = Integer.Parse(val)
                Exit Function
            End If
        End If
    End Function

#End Region

#Region "Utilita' controlli"

    ''' <summary>
    ''' Turns the cell colouring of row i on or off. Negative indices and indices past the last row
    ''' are ignored. The background colour is set to global colour 34 in both cases, so switching
    ''' evi off only stops it being used.
    ''' </summary>
    Friend Sub ctrgri_evidenzia_riga(ByVal c As CtrGriStringhe, ByVal i As Integer, ByVal evi As Boolean)
        If i >= 0 Then
            If i > c.GriTitoloRighe.Count - 1 Then Exit Sub
            c.GriTitoloRighe(i).UsaColoriCelle = evi
            c.GriTitoloRighe(i).ColSfondoCelle = g_dp.ParGlo(0).ParColor(34)
        End If
    End Sub

    ''' <summary>
    ''' Applies the same on/off colouring to every row; an empty grid does nothing.
    ''' </summary>
    Friend Sub ctrgri_evidenzia_tutte(ByVal c As CtrGriStringhe, ByVal evi As Boolean)
        For i As Integer = 0 To c.GriTitoloRighe.Count - 1
            c.GriTitoloRighe(i).UsaColoriCelle = evi
            c.GriTitoloRighe(i).ColSfondoCelle = g_dp.ParGlo(0).ParColor(34)
        Next
    End Sub

#End Region


#Region "Provvisorio in attesadelle immagini RISORSA"
    ''' <summary>
    ''' Loads an embedded PNG from the executing assembly's manifest resources by its full name. The
    ''' stream is left open, which Image.FromStream needs for the life of the image. If the name is
    ''' not in the manifest, the stream is Nothing and Image.FromStream fails.
    ''' </summary>
    Friend Function RisPallaVerde() As System.Drawing.Image
        Dim asm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim strm As System.IO.Stream = asm.GetManifestResourceStream("CalveDex.img_palla_verde.png")
        Return System.Drawing.Image.FromStream(strm, True)
    End Function

    ''' <summary>
    ''' Same loader for the blue image resource.
    ''' </summary>
    Friend Function RisPallaBlu() As System.Drawing.Image
        Dim asm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim strm As System.IO.Stream = asm.GetManifestResourceStream("CalveDex.img_palla_blu.png")
        Return System.Drawing.Image.FromStream(strm, True)
    End Function

    ''' <summary>
    ''' Same loader for the grey image resource.
    ''' </summary>
    Friend Function RisPallaGrigia() As System.Drawing.Image
        Dim asm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
        Dim strm As System.IO.Stream = asm.GetManifestResourceStream("CalveDex.img_palla_grigia.png")
        Return System.Drawing.Image.FromStream(strm, True)
    End Function
#End Region

#Region "Evidenziazione in combo o lista"

    ''' <summary>
    ''' Handles hovering over a drawn diagram. It acts only when the object type contains
    ''' "Diagrammi", both temporary layers exist and the parameter text holds "tipodiag". It then
    ''' empties the temporary diagram layer, makes sure the text and line styles named
    ''' "ValoriTemporaneiDiagrammi" exist and are active, and dispatches on the diagram kind. info
    ''' is changed only by the chosen handler.
    ''' </summary>
    Friend Sub visualizza_info_diagramma(ByVal db As DBTravPrec, _
                                         ByVal odia As OpzDiagrammi, _
                                         ByVal ccad As CtrMiniCad, _
                                         ByVal x As Integer, _
                                         ByVal y As Integer, _
                                         ByVal dpix As Integer, _
                                         ByRef info As String)
        'cerca se posto nel punto x e y c'è qualche oggetto di tipo Diagrammi
        'e nel caso scrive nell'info una breve descrizione

        Dim p0 As G2dPunto, p1 As G2dPunto
        Dim tipo As String = String.Empty
        Dim parm As String = String.Empty
        Dim valo As String = String.Empty
        Dim punt As G2dPunto
        Dim tpd As String = String.Empty
        Dim altcad As Single

        ccad.CadRicercaInfo(x, y, _
                            dpix, _
                            tipo, parm, valo, _
                            punt)
        punt = ccad.CadPuntoRealeDaFoglio(punt.x, punt.y)

        If tipo.Contains("Diagrammi") Then
            If ccad.CadLivelli.Contiene("TemporaneoDiagrammi") Then
                'siamo su un livello temporaneo che contiene i diagrammi e tutte le informazioni
                'solo se c'e il livello temporaneo per i testi
                If Not ccad.CadLivelli.Contiene("TemporaneoTesti") Then Exit Sub
                'controlliamo cosa mostrare
                If Not EstraiStringaDaTesto(parm, _
                                            "tipodiag", _
                                            tpd, _
                                            "=") Then Exit Sub
                'se siamo qui l'oggetto puntato appartiene ad un diagramma e possiamo proseguire
                ccad.CadLivelli.Attiva("TemporaneoDiagrammi")
                ' The layer is emptied first so that only the diagram under the cursor stays
                ' highlighted; each handler then adds its single polyline or segment back.
                ccad.CadSvuotaLivelloAttivo() 'ci sara' sempre un solo elemento questa e' la sicurezza

                'prendiamo la dimensione di base del testo (non ingigantita)
                db.ln3_estremi_xy(False, p0, p1)
                ' The label height is global factor ParDouble(11) times the beam length in x, with
                ' a floor of 1. For example, a length of 2000 with a factor of 0.005 gives 10.
                altcad = Max(CSng(g_dp.ParGlo(0).ParDouble(11) * (p1.x - p0.x)), 1.0F)
                ' The style is created with this height only on the first call; later calls just
                ' activate it, so its stored height is the one computed at creation.
                If Not ccad.CadStili.ContieneStileTesto("ValoriTemporaneiDiagrammi") Then
                    Dim sti As CadStileTesto
                    sti = ccad.CadStili.AggiungiStileTesto("ValoriTemporaneiDiagrammi", _
                                                           altcad, _
                                                           "Arial", True)
                    sti.DimensioniStile = MideVan.Cad.DimensioniStile.DimensioniReali
                Else
                    ccad.CadStili.AttivaStileTesto("ValoriTemporaneiDiagrammi")
                End If
                ' The highlight line width is 3 times the beam length times global factor
                ' ParDouble(14), again fixed when the style is first created.
                Dim spg As Single = 3 * CSng((p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(14))
                If Not ccad.CadStili.ContieneStileTratto("ValoriTemporaneiDiagrammi") Then
                    Dim sti As CadStileTratto
                    sti = ccad.CadStili.AggiungiStileTratto("ValoriTemporaneiDiagrammi", _
                                                           spg, _
                                                           True)
                    sti.DimensioniStile = MideVan.Cad.DimensioniStile.DimensioniReali
                Else
                    ccad.CadStili.AttivaStileTratto("ValoriTemporaneiDiagrammi")
                End If

                ' parm carries "soll", "res" or "ten". Any other value leaves the temporary layer
                ' empty and info unchanged.
                Select Case tpd
                    Case "soll"
                        visualizza_info_diagramma_soll(db, _
                                                        ccad, _
                                                        parm, _
                                                        valo, _
                                                        punt, _
                                                       altcad, _
                                                        info)
                    Case "res"
                        visualizza_info_diagramma_res(db, _
                                                        odia, _
                                                        ccad, _
                                                        parm, _
                                                        valo, _
                                                        punt, _
                                                       altcad, _
                                                        info)
                    Case "ten"
                        visualizza_info_diagramma_ten(db, _
                                                        odia, _
                                                        ccad, _
                                                        parm, _
                                                        valo, _
                                                        punt, _
                                                       altcad, _
                                                        info)
                End Select


            End If
        End If

    End Sub

    ''' <summary>
    ''' Handles action diagrams. From the diagram parameters it reads the case count ndg, the case
    ''' indices and texts pdg&lt;i&gt; and tdg&lt;i&gt;, the action kind tsol, and the geometry
    ''' values alt, ald and dy. From the object values it reads the diagram idia, its position pdia
    ''' and the progressive ppro. It then rebuilds the diagram set, redraws curve idia in its
    ''' palette colour, and writes the label and info line.
    ''' </summary>
    Private Sub visualizza_info_diagramma_soll(ByVal db As DBTravPrec, _
                                              ByVal ccad As CtrMiniCad, _
                                              ByVal si As String, _
                                              ByVal sp As String, _
                                              ByVal pif As G2dPunto, _
                                              ByVal alt As Single, _
                                              ByRef info As String)


        Dim tsol As TipoSollecitazione
        Dim ptrp As PrxDiagSoll
        Dim sic As String = String.Empty

        Dim numdg As Integer = 0
        Dim pcasi() As Integer
        Dim tcasi() As String
        Dim cdia As Integer = -1
        Dim pdia As Integer = -1
        Dim ppra As Integer = -1

        Dim aprp As Double
        Dim alld As Double
        Dim dy As Double
        Dim dova As Boolean

        If EstraiStringaDaTesto(si, "ndg", sic, "=") Then
            numdg = Integer.Parse(sic)
        End If
        ' With ndg missing, numdg stays 0 and both arrays are sized -1, that is, empty.
        ReDim pcasi(numdg - 1)
        ReDim tcasi(numdg - 1)
        For i As Integer = 0 To numdg - 1
            ' Keys are numbered from 0, so ndg = 2 reads pdg0, tdg0, pdg1 and tdg1.
            EstraiStringaDaTesto(si, "pdg" & CStr(i), sic, "=")
            pcasi(i) = Integer.Parse(sic)
            EstraiStringaDaTesto(si, "tdg" & CStr(i), sic, "=")
            tcasi(i) = sic
        Next
        If EstraiStringaDaTesto(si, "tsol", sic, "=") Then
            ' tsol is stored as an enum member name and converted back with Enum.Parse.
            tsol = CType([Enum].Parse(GetType(TipoSollecitazione), sic), TipoSollecitazione)
        End If
        If EstraiStringaDaTesto(si, "alt", sic, "=") Then
            aprp = Double.Parse(sic)
        End If
        If EstraiStringaDaTesto(si, "ald", sic, "=") Then
            alld = Double.Parse(sic)
        End If
        If EstraiStringaDaTesto(si, "dy", sic, "=") Then
            dy = Double.Parse(sic)
        End If

        If EstraiStringaDaTesto(sp, "idia", sic, "=") Then
            cdia = Integer.Parse(sic)
        End If
        If EstraiStringaDaTesto(sp, "pdia", sic, "=") Then
            pdia = Integer.Parse(sic)
        End If
        If EstraiStringaDaTesto(sp, "ppro", sic, "=") Then
            ppra = Integer.Parse(sic)
        End If

        ptrp = New PrxDiagSoll(db, pcasi, tcasi, tsol, _
                               aprp, alld, False, dy)
        ccad.CadLivelli.Attiva("TemporaneoDiagrammi")
        ccad.CadAggiungiPolilinea(ptrp.PolilineaDiag(cdia), String.Empty, _
                                  Col.Scala7(cdia, True))

        Dim val As Double = 0
        Dim tes As String = String.Empty

        ' dbver is false, so the value is read from the so2_ arrays at diagram pdia and
        ' progressive ppra.
        visualizza_info_diagramma_valori_soll(db, tsol, pdia, ppra, False, _
                                               val, tes, info)

        ' Whether the diagram is drawn inverted decides on which side of the curve the label goes.
        dova = db.so3_diag_invertito_(tsol)
        visualizza_info_diagramma_testo(ccad, pif, val, dova, tes, _
                                        dy, alld, alt)

    End Sub

    ''' <summary>
    ''' Handles resistance diagrams in two modes. If the object values carry idia and pdia, the
    ''' point lies on the action curve shown with the resistance, which is drawn in colour 12 for
    ''' MomZ or 15 for TagY, red otherwise. Else, if pcas and pdiag are present, it is resistance
    ''' curve dgres, coloured by curve kind with blue as default. If neither holds, nothing is drawn
    ''' and the label shows 0 with empty text.
    ''' </summary>
    Private Sub visualizza_info_diagramma_res(ByVal db As DBTravPrec, _
                                             ByVal odia As OpzDiagrammi, _
                                             ByVal ccad As CtrMiniCad, _
                                             ByVal si As String, _
                                             ByVal sp As String, _
                                             ByVal pif As G2dPunto, _
                                             ByVal alt As Single, _
                                             ByRef info As String)


        Dim tsol As TipoSollecitazione
        Dim ptrp As PrxDiagRes
        Dim sic As String = String.Empty

        Dim pcas As Integer = -1
        Dim numdg As Integer = 0
        Dim pcasi() As Integer
        Dim dgres As Integer = -1
        Dim idia As Integer = -1
        Dim ipos As Integer = -1
        Dim ppra As Integer = -1

        Dim aprp As Double
        Dim alld As Double
        Dim dy As Double
        Dim dova As Boolean

        If EstraiStringaDaTesto(si, "ndg", sic, "=") Then
            numdg = Integer.Parse(sic)
        End If
        ReDim pcasi(numdg - 1)
        For i As Integer = 0 To numdg - 1
            EstraiStringaDaTesto(si, "pdg" & CStr(i), sic, "=")
            pcasi(i) = Integer.Parse(sic)
        Next
        If EstraiStringaDaTesto(si, "pcas", sic, "=") Then
            pcas = Integer.Parse(sic)
        End If

        If EstraiStringaDaTesto(si, "tsol", sic, "=") Then
            tsol = CType([Enum].Parse(GetType(TipoSollecitazione), sic), TipoSollecitazione)
        End If

        If EstraiStringaDaTesto(si, "alt", sic, "=") Then
            aprp = Double.Parse(sic)
        End If
        If EstraiStringaDaTesto(si, "ald", sic, "=") Then
            alld = Double.Parse(sic)
        End If
        If EstraiStringaDaTesto(si, "dy", sic, "=") Then
            dy = Double.Parse(sic)
        End If

        If EstraiStringaDaTesto(sp, "idia", sic, "=") Then
            idia = Integer.Parse(sic)
        End If
        If EstraiStringaDaTesto(sp, "pdia", sic, "=") Then
            ipos = Integer.Parse(sic)
        End If
        If EstraiStringaDaTesto(sp, "pdiag", sic, "=") Then
            dgres = Integer.Parse(sic)
        End If
        If EstraiStringaDaTesto(sp, "ppro", sic, "=") Then
            ppra = Integer.Parse(sic)
        End If
        ptrp = New PrxDiagRes(db, pcas, tsol, _
                               odia, aprp, alld, False, dy)
        ccad.CadLivelli.Attiva("TemporaneoDiagrammi")
        If idia >= 0 AndAlso ipos >= 0 Then
            Dim col0 As Color = Drawing.Color.Red
            Select Case tsol
                Case TipoSollecitazione.MomZ
                    col0 = g_dp.ParGlo(0).ParColor(12)
                Case TipoSollecitazione.TagY
                    col0 = g_dp.ParGlo(0).ParColor(15)
            End Select
            ccad.CadAggiungiPolilinea(ptrp.PolilineaDiagSoll(idia, True), String.Empty, _
                                      col0)
        ElseIf pcas >= 0 AndAlso dgres >= 0 Then

            Dim col1 As Color = Drawing.Color.Blue
            Select Case tsol
                Case TipoSollecitazione.MomZ
                    ' For MomZ only the two ComplPosi/ComplNega curves get a parameter colour; the
                    ' positive and negative curves of each pair share one colour.
                    Select Case dgres
                        Case TipoDiagrammaResMomZ.ComplPosi, TipoDiagrammaResMomZ.ComplNega
                            col1 = g_dp.ParGlo(0).ParColor(13)
                    End Select
                Case TipoSollecitazione.TagY
                    Select Case dgres
                        Case TipoDiagrResTagY.VRdPosi, TipoDiagrResTagY.VRdNega
                            col1 = g_dp.ParGlo(0).ParColor(16)
                        Case TipoDiagrResTagY.VRd2Posi, TipoDiagrResTagY.VRd2Nega
                            col1 = g_dp.ParGlo(0).ParColor(26)
                        Case TipoDiagrResTagY.VRcPosi, TipoDiagrResTagY.VRcNega
                            col1 = g_dp.ParGlo(0).ParColor(18)
                        Case TipoDiagrResTagY.VRsPosi, TipoDiagrResTagY.VRsNega
                            col1 = g_dp.ParGlo(0).ParColor(20)
                        Case TipoDiagrResTagY.VS2Posi, TipoDiagrResTagY.VS2Nega
                            col1 = g_dp.ParGlo(0).ParColor(45)
                        Case TipoDiagrResTagY.VBWrdPosi, TipoDiagrResTagY.VBWrdNega
                            col1 = g_dp.ParGlo(0).ParColor(47)
                    End Select
            End Select
            ccad.CadAggiungiPolilinea(ptrp.PolilineaDiagRes(dgres), String.Empty, _
                                      col1)
        End If

        Dim val As Double = 0
        Dim tes As String = String.Empty

        'cerchiamo il valore del punto di passaggio sempre sul diagramma sollecitazione
        'ammesso che il diagramma sollecitazione sia stato calcolato
        If idia >= 0 AndAlso ipos >= 0 Then
            ' dbver is true here, so the action value is recomputed with so3_SollecAProgrData at
            ' ve2_ progressives rather than read from the so2_ arrays.
            visualizza_info_diagramma_valori_soll(db, tsol, ipos, ppra, True, _
                                                   val, tes, info)
        ElseIf pcas >= 0 AndAlso dgres >= 0 Then
            'altrimenti cerchiamo con il cursore sul diagramma risolvente
            visualizza_info_diagramma_valori_res(db, tsol, pcas, ppra, dgres, _
                                                   val, tes, info)
        End If


        dova = db.so3_diag_invertito_(tsol)
        visualizza_info_diagramma_testo(ccad, pif, val, dova, tes, dy, alld, alt)

    End Sub

    ''' <summary>
    ''' Handles stress diagrams. It reads step, case type, stress kind and geometry from the diagram
    ''' parameters, and from the object values it reads tdgr (0 = curve, 1 = limit), idgr, ipos and
    ''' ppro. A curve is redrawn in the colour for its stress kind and position; a limit is redrawn
    ''' as a single segment. The label is never treated as inverted.
    ''' </summary>
    Private Sub visualizza_info_diagramma_ten(ByVal db As DBTravPrec, _
                                             ByVal odia As OpzDiagrammi, _
                                             ByVal ccad As CtrMiniCad, _
                                             ByVal si As String, _
                                             ByVal sp As String, _
                                             ByVal pif As G2dPunto, _
                                             ByVal alt As Single, _
                                             ByRef info As String)
        Dim pstp As Integer = -1
        Dim tcas As TipoCaso
        Dim tten As TipoDiagrammaTensione
        Dim aprp As Double
        Dim alld As Double
        Dim dy As Double

        Dim pten As PrxDiagTens

        Dim str As String
        Dim tgd As Integer = -1
        Dim igd As Integer = -1
        Dim ipo As Integer = -1
        Dim ppr As Integer = -1

        Dim val0 As Double
        Dim ves As String

        str = String.Empty
        If EstraiStringaDaTesto(si, _
                       "pstep", _
                       str, "=") Then pstp = Integer.Parse(str)

        If EstraiStringaDaTesto(si, _
                   "tcas", _
                   str, "=") Then tcas = CType([Enum].Parse(GetType(TipoCaso), str), TipoCaso)

        If EstraiStringaDaTesto(si, _
                   "tten", _
                   str, "=") Then tten = CType([Enum].Parse(GetType(TipoDiagrammaTensione), str), TipoDiagrammaTensione)

        If EstraiStringaDaTesto(si, _
           "alt", _
           str, "=") Then aprp = Double.Parse(str)

        If EstraiStringaDaTesto(si, _
           "ald", _
           str, "=") Then alld = Double.Parse(str)

        If EstraiStringaDaTesto(si, _
   "dy", _
   str, "=") Then dy = Double.Parse(str)

        '--------------------------------------------
        If EstraiStringaDaTesto(sp, _
       "tdgr", _
       str, "=") Then tgd = Integer.Parse(str)

        If EstraiStringaDaTesto(sp, _
                           "idgr", _
                           str, "=") Then igd = Integer.Parse(str)

        If EstraiStringaDaTesto(sp, _
   "ipos", _
   str, "=") Then ipo = Integer.Parse(str)

        If EstraiStringaDaTesto(sp, _
 "ppro", _
 str, "=") Then ppr = Integer.Parse(str)

        pten = New PrxDiagTens(db, pstp, tcas, tten, _
                       odia, aprp, alld, False, dy)

        ccad.CadLivelli.Attiva("TemporaneoDiagrammi")

        ' The curve branch needs both the curve and the position index, because PolilineaDiagTens
        ' and the colour lookup take both.
        If tgd = 0 AndAlso _
            igd >= 0 AndAlso ipo >= 0 Then
            'visualizzazione curva
            Dim col0 As Color = db.ve3_colore_tens_(tten, ipo)
            ccad.CadAggiungiPolilinea(pten.PolilineaDiagTens(igd, ipo), String.Empty, _
                                      col0)
        ElseIf tgd = 1 AndAlso igd >= 0 Then
            'visualizzazione verticale
            Dim col0 As Color = db.ve3_colore_tenslim_(tten, False)
            Dim sl As G2dSegmento = pten.SegmentoDiagTensLim(igd)
            ccad.CadAggiungiSegmento(sl.p0, sl.p1, String.Empty, col0)
        End If

        ves = String.Empty
        ' If tgd or igd is negative, val0 stays 0 and ves stays empty, so an empty label is still
        ' placed on the right-hand side.
        If tgd >= 0 AndAlso igd >= 0 Then
            visualizza_info_diagramma_valori_ten(db, _
                                                   tten, _
                                                   pstp, _
                                                   tcas, _
                                                   tgd, _
                                                   igd, _
                                                   ipo, _
                                                   ppr, _
                                                   val0, _
                                                   ves, _
                                                   info)
        End If

        visualizza_info_diagramma_testo(ccad, pif, val0, False, ves, dy, alld, alt)
    End Sub

    ''' <summary>
    ''' Computes the action value and its two texts at progressive ppro of diagram pdia. tes, with
    ''' OrdineBase 0, is drawn beside the curve; ves, with OrdineBase -2, goes into info. With dbver
    ''' true, a six-element array is filled by so3_SollecAProgrData at ve2_progre/ve2_prodov and
    ''' indexed by the enum value of tsol, which relies on NorX through MomZ having values 0 to 5.
    ''' </summary>
    Private Sub visualizza_info_diagramma_valori_soll(ByVal db As DBTravPrec, _
                                             ByVal tsol As TipoSollecitazione, _
                                             ByVal pdia As Integer, _
                                             ByVal ppro As Integer, _
                                             ByVal dbver As Boolean, _
                                             ByRef val As Double, _
                                             ByRef tes As String, _
                                             ByRef info As String)
        Dim ves As String = String.Empty
        Dim opn As UMis.OpzTestoNumero = UMis.OpzTestoNumero.Predefinito
        Dim sls0(), sls1(), sls2(), sls3(), sls4(), sls5() As Double

        'troviamo il valore della sollecitazione per cio che trattano i due formati
        opn.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase
        Select Case tsol
            Case TipoSollecitazione.NorX
                If dbver Then
                    ReDim sls0(5)
                    so3_SollecAProgrData(pdia, db.ve2_progre(ppro), db.ve2_prodov(ppro), sls0)
                    val = sls0(tsol)
                Else
                    val = db.so2_Nx(pdia, ppro)
                End If
                opn.OrdineBase = 0
                tes = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.Forze, opn)
                opn.OrdineBase = -2
                ves = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.Forze, opn)

            Case TipoSollecitazione.TagY
                If dbver Then
                    ReDim sls1(5)
                    so3_SollecAProgrData(pdia, db.ve2_progre(ppro), db.ve2_prodov(ppro), sls1)
                    val = sls1(tsol)
                Else
                    val = db.so2_Vy(pdia, ppro)
                End If
                opn.OrdineBase = 0
                tes = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.Forze, opn)
                opn.OrdineBase = -2
                ves = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.Forze, opn)

            Case TipoSollecitazione.TagZ
                If dbver Then
                    ReDim sls2(5)
                    so3_SollecAProgrData(pdia, db.ve2_progre(ppro), db.ve2_prodov(ppro), sls2)
                    val = sls2(tsol)
                Else
                    val = db.so2_Vz(pdia, ppro)
                End If
                opn.OrdineBase = 0
                tes = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.Forze, opn)
                opn.OrdineBase = -2
                ves = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.Forze, opn)

            Case TipoSollecitazione.TorcX
                If dbver Then
                    ReDim sls3(5)
                    so3_SollecAProgrData(pdia, db.ve2_progre(ppro), db.ve2_prodov(ppro), sls3)
                    val = sls3(tsol)
                Else
                    val = db.so2_Tx(pdia, ppro)
                End If
                opn.OrdineBase = 0
                tes = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.CoppieEMomenti, opn)
                opn.OrdineBase = -2
                ves = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.CoppieEMomenti, opn)

            Case TipoSollecitazione.MomY
                If dbver Then
                    ReDim sls4(5)
                    so3_SollecAProgrData(pdia, db.ve2_progre(ppro), db.ve2_prodov(ppro), sls4)
                    val = sls4(tsol)
                Else
                    val = db.so2_My(pdia, ppro)
                End If
                opn.OrdineBase = 0
                tes = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.CoppieEMomenti, opn)
                opn.OrdineBase = -2
                ves = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.CoppieEMomenti, opn)
            Case TipoSollecitazione.MomZ
                If dbver Then
                    ReDim sls5(5)
                    so3_SollecAProgrData(pdia, db.ve2_progre(ppro), db.ve2_prodov(ppro), sls5)
                    val = sls5(tsol)
                Else
                    val = db.so2_Mz(pdia, ppro)
                End If
                opn.OrdineBase = 0
                tes = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.CoppieEMomenti, opn)
                opn.OrdineBase = -2
                ves = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.CoppieEMomenti, opn)
            ' Displacements skip the unit system: the value is multiplied by 10 and shown with 2
            ' and 4 decimals. For example, 0.123 gives "1.23" and "1.2300". With dbver true no
            ' value is computed, so val keeps what the caller passed in.
            Case TipoSollecitazione.DefY
                If dbver Then
                    'non implementato
                Else
                    val = db.so2_Dy(pdia, ppro)
                End If
                tes = String.Format("{0:N2}", val * 10)
                ves = String.Format("{0:N4}", val * 10)
            Case TipoSollecitazione.DefZ
                If dbver Then
                    'non implementato
                Else
                    val = db.so2_Dz(pdia, ppro)
                End If
                tes = String.Format("{0:N2}", val * 10)
                ves = String.Format("{0:N4}", val * 10)
        End Select

        ' info combines the diagram title, the progressive index, its x from so2_progre with two
        ' decimals, and the detailed text ves.
        Dim ttom As String = db.so3_diag_titolo_(tsol, False)

        info = String.Format("{0}, progressiva {1} (x={2:N2} [cm]), valore={3}", _
                             ttom, ppro, db.so2_progre(ppro), ves)

    End Sub

    ''' <summary>
    ''' Computes the value and texts of resistance curve pdiag at progressive ppro. The step comes
    ''' from the case via cs2_pstep(pcas). For MomZ, only ComplPosi and ComplNega produce a value.
    ''' For TagY, each curve pair reads one resistance kind from ve2_Ty_Res (0, 1, 2, 3, 4 or 6).
    ''' Any other tsol leaves val, tes and the title unchanged, but info is still written.
    ''' </summary>
    Private Sub visualizza_info_diagramma_valori_res(ByVal db As DBTravPrec, _
                                        ByVal tsol As TipoSollecitazione, _
                                        ByVal pcas As Integer, _
                                        ByVal ppro As Integer, _
                                        ByVal pdiag As Integer, _
                                        ByRef val As Double, _
                                        ByRef tes As String, _
                                        ByRef info As String)
        'qui troviamo i valori della resistenza o della verifica
        Dim ttom As String = String.Empty
        Dim ves As String = String.Empty

        Dim opn As UMis.OpzTestoNumero = UMis.OpzTestoNumero.Predefinito
        'troviamo il valore della sollecitazione per cio che trattano i due formati
        opn.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase
        Select Case tsol
            Case TipoSollecitazione.MomZ
                val = 0
                Select Case pdiag
                    Case TipoDiagrammaResMomZ.ComplPosi, TipoDiagrammaResMomZ.ComplNega
                        val = db.ve2_Mz_Res(db.cs2_pstep(pcas), ppro, pdiag)
                        ttom = "Momento Mz resistente"
                End Select
                opn.OrdineBase = -2
                ves = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.CoppieEMomenti, opn)
                opn.OrdineBase = 0
                tes = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.CoppieEMomenti, opn)
            Case TipoSollecitazione.TagY
                val = 0
                Select Case pdiag
                    Case TipoDiagrResTagY.VRdPosi
                        ' In each "Posi" curve the stored resistance is negated, while the
                        ' matching "Nega" curve keeps its sign. For example, a stored 150 gives
                        ' -150 for VRdPosi and +150 for VRdNega.
                        val = -db.ve2_Ty_Res(db.cs2_pstep(pcas), ppro, 0)
                        ttom = "Taglio Vy resistente VRd senza staffe [formula (4.1.23)]"
                    Case TipoDiagrResTagY.VRdNega
                        val = +db.ve2_Ty_Res(db.cs2_pstep(pcas), ppro, 0)
                        ttom = "Taglio Vy resistente VRd senza staffe [formula (4.1.23)]"
                    Case TipoDiagrResTagY.VRd2Posi
                        val = -db.ve2_Ty_Res(db.cs2_pstep(pcas), ppro, 1)
                        ttom = "Taglio Vy resistente VRd con staffe [formula (4.1.20)]"
                    Case TipoDiagrResTagY.VRd2Nega
                        val = +db.ve2_Ty_Res(db.cs2_pstep(pcas), ppro, 1)
                        ttom = "Taglio Vy resistente VRd con staffe [formula (4.1.20)]"
                    Case TipoDiagrResTagY.VRcPosi
                        val = -db.ve2_Ty_Res(db.cs2_pstep(pcas), ppro, 2)
                        ttom = "Taglio Vy resistente VRcd"
                    Case TipoDiagrResTagY.VRcNega
                        val = +db.ve2_Ty_Res(db.cs2_pstep(pcas), ppro, 2)
                        ttom = "Taglio Vy resistente VRcd"
                    Case TipoDiagrResTagY.VRsPosi
                        val = -db.ve2_Ty_Res(db.cs2_pstep(pcas), ppro, 3)
                        ttom = "Taglio Vy resistente VRsd"
                    Case TipoDiagrResTagY.VRsNega
                        val = +db.ve2_Ty_Res(db.cs2_pstep(pcas), ppro, 3)
                        ttom = "Taglio Vy resistente VRsd"
                    Case TipoDiagrResTagY.VS2Posi
                        val = -db.ve2_Ty_Res(db.cs2_pstep(pcas), ppro, 4)
                        ttom = "Taglio Vy resistente VRd senza staffe per sezioni non fessurate [formula (4.1.24)]"
                    Case TipoDiagrResTagY.VS2Nega
                        val = +db.ve2_Ty_Res(db.cs2_pstep(pcas), ppro, 4)
                        ttom = "Taglio Vy resistente VRd senza staffe per sezioni non fessurate [formula (4.1.24)]"
                    Case TipoDiagrResTagY.VBWrdPosi
                        val = -db.ve2_Ty_Res(db.cs2_pstep(pcas), ppro, 6)
                        ttom = "Taglio Vy resistente VRd - interfaccia con soletta [EC2 6.2.5 (6.25)]"
                    Case TipoDiagrResTagY.VBWrdNega
                        val = +db.ve2_Ty_Res(db.cs2_pstep(pcas), ppro, 6)
                        ttom = "Taglio Vy resistente VRd - interfaccia con soletta [EC2 6.2.5 (6.25)]"
                End Select
                opn.OrdineBase = -2
                ves = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.Forze, opn)
                opn.OrdineBase = 0
                tes = g_dp.UnitaMisura.TestoNumero(val, UMisConvenzioni.Tipologia.Forze, opn)
        End Select

        info = String.Format("{0}, progressiva {1} (x={2:N2} [cm]), valore={3}", _
                             ttom, ppro, db.ve2_progre(ppro), ves)
    End Sub

    ''' <summary>
    ''' Computes the stress value and info text. With tdgr 0 it takes the acting value at curve
    ''' idgr, position ipos and progressive ppro; with tdgr 1 it takes the limit of curve idgr,
    ''' which has no position. Crack opening is multiplied by 10 and printed with 2 and 4 decimals;
    ''' every other stress goes through the stress unit formatting. The description is built from
    ''' the label kind, minimum or maximum, and location.
    ''' </summary>
    Private Sub visualizza_info_diagramma_valori_ten(ByVal db As DBTravPrec, _
                                         ByVal tten As TipoDiagrammaTensione, _
                                         ByVal pstep As Integer, _
                                         ByVal tcas As TipoCaso, _
                                         ByVal tdgr As Integer, _
                                         ByVal idgr As Integer, _
                                         ByVal ipos As Integer, _
                                         ByVal ppro As Integer, _
                                         ByRef val As Double, _
                                         ByRef tes As String, _
                                         ByRef info As String)
        Dim sta As String = String.Empty
        Dim sgr As String = String.Empty
        Dim spo As String = String.Empty
        Dim str2 As String = String.Empty
        Dim opn As UMis.OpzTestoNumero = UMis.OpzTestoNumero.Predefinito

        opn.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase

        ' For crack opening the OrdineBase settings are not used, because the texts are built with
        ' String.Format rather than the unit system.
        If tten = TipoDiagrammaTensione.FessApeClsTrave Then

            Select Case tdgr
                Case 0
                    sta = "Apertura Fessure"
                    val = db.ve3_valore_tens_(tten, pstep, tcas, idgr, ipos, ppro)
                Case 1
                    sta = "Apertura Fessure limite"
                    val = db.ve3_valore_tenslim_(tten, pstep, tcas, idgr)
            End Select
            opn.OrdineBase = -2
            tes = String.Format("{0:N2}", 10 * val)
            opn.OrdineBase = -4
            str2 = String.Format("{0:N4}", 10 * val)
        Else
            Select Case tdgr
                Case 0
                    sta = "Tensione agente"
                    val = db.ve3_valore_tens_(tten, pstep, tcas, idgr, ipos, ppro)
                Case 1
                    sta = "Tensione limite"
                    val = db.ve3_valore_tenslim_(tten, pstep, tcas, idgr)
            End Select
            opn.OrdineBase = -2
            tes = g_dp.UnitaMisura.TestoNumero(val, _
                                               UMisConvenzioni.Tipologia.Tensioni, _
                                               opn)
            opn.OrdineBase = -4
            str2 = g_dp.UnitaMisura.TestoNumero(val, _
                                                UMisConvenzioni.Tipologia.Tensioni, _
                                                opn)
        End If

        ' An idgr or ipos not listed leaves that piece empty, so the info line then simply has an
        ' extra space.
        Select Case tten
            Case TipoDiagrammaTensione.TensClsTrave
                Select Case idgr
                    Case 0
                        sgr = "minima"
                    Case 1
                        sgr = "massima"
                End Select
                Select Case ipos
                    Case 1
                        spo = "nel cls della trave al lembo inferiore"
                    Case 2
                        spo = "nel cls della trave al lembo superiore"
                End Select
            Case TipoDiagrammaTensione.TensFeCavi
                Select Case idgr
                    Case 1
                        sgr = "massima"
                End Select
                Select Case ipos
                    Case 0
                        spo = "fra tutti i cavi"
                    Case 1
                        spo = "fra i cavi più prossimi al lembo inferiore"
                    Case 2
                        spo = "fra i cavi più prossimi al lembo superiore"
                End Select
            Case TipoDiagrammaTensione.TensClsGetto
                Select Case idgr
                    Case 0
                        sgr = "minima"
                    Case 1
                        sgr = "massima"
                End Select
                spo = "nel cls del getto in opera"
            Case TipoDiagrammaTensione.FessTenClsTrave
                Select Case idgr
                    Case 0
                        sgr = "minima"
                    Case 1
                        sgr = "massima"
                End Select
                Select Case ipos
                    Case 1
                        spo = "nel cls della trave al lembo inferiore"
                    Case 2
                        spo = "nel cls della trave al lembo superiore"
                End Select
            Case TipoDiagrammaTensione.FessApeClsTrave
                If idgr = 1 Then
                    sgr = "massima"
                End If
                Select Case ipos
                    Case 1
                        spo = "nel cls della trave al lembo inferiore"
                    Case 2
                        spo = "nel cls della trave al lembo superiore"
                End Select
        End Select


        ' info uses the four-decimal text str2, while tes, with two decimals, is what the caller
        ' draws beside the curve.
        info = String.Format("{0} {1} {2}, progressiva {3} (x={4:N2} [cm]), valore={5}", _
                             sta, sgr, spo, _
                             ppro, db.ve2_progre(ppro), str2)
    End Sub

    ''' <summary>
    ''' Places the value text vertically (rotated by PI/2) at the hover point on the temporary text
    ''' layer, always in black. A negative value on a normal diagram, or a positive one on an
    ''' inverted diagram, goes to the "left" branch; every other case, including zero, goes to the
    ''' "right" branch. Text length is estimated as half a text height per character.
    ''' </summary>
    Private Sub visualizza_info_diagramma_testo(ByVal ccad As CtrMiniCad, _
                                               ByVal pif As G2dPunto, _
                                               ByVal val As Double, ByVal drov As Boolean, _
                                               ByVal tes As String, _
                                               ByVal ddy As Double, ByVal dald As Double, _
                                               ByVal alt As Single)
        ccad.CadLivelli.Attiva("TemporaneoTesti")

        ' The two empty branches only select the left-hand placement; the code after the If
        ' handles it.
        If val < 0 AndAlso Not drov Then
            'valore negativo
            'scrive a sinistra come default
        ElseIf val > 0 AndAlso drov Then
            'valore positivo
            'scrive a sinistra come default
        Else
            GoTo IMP_DIAG_A_DESTRA
        End If
        'scrive a sinistra
        If pif.y - 0.5 * alt - 0.5 * alt * tes.Length < ddy Then
            'scrive verso il basso
            ccad.CadAggiungiTesto(pif.Traslato(0, 0.5 * alt), _
                                  tes, _
                                  PI / 2, G2d.Allineamento.CentroDestra, String.Empty, Color.Black)
            Exit Sub
        End If
        ccad.CadAggiungiTesto(pif.Traslato(0, -0.5 * alt), _
                              tes, _
                              PI / 2, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black)
        Exit Sub
IMP_DIAG_A_DESTRA:
        ' Mirror check against the top ddy + dald. For example, with alt 10, 8 characters, y 90,
        ' ddy 0 and dald 100: 90 + 5 + 40 = 135 > 100, so the text is flipped to the other
        ' alignment.
        If pif.y + 0.5 * alt + 0.5 * alt * tes.Length > ddy + dald Then
            'scrive verso l'alto
            ccad.CadAggiungiTesto(pif.Traslato(0, -0.5 * alt), _
                                  tes, _
                                  PI / 2, G2d.Allineamento.CentroSinistra, String.Empty, Color.Black)
            Exit Sub
        End If
        ccad.CadAggiungiTesto(pif.Traslato(0, 0.5 * alt), _
                              tes, _
                              PI / 2, G2d.Allineamento.CentroDestra, String.Empty, Color.Black)
    End Sub


#End Region


End Module
