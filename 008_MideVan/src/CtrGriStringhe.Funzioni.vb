Partial Public Class CtrGriStringhe
    Inherits UserControl

#Region "Event"

#End Region

#Region "Variabili"

    'Implementazione del Cursore

#End Region

#Region "Selezione"

    Private Sub SelRiga(ByVal irig As Integer, ByVal agg As Boolean, ByRef ic As Integer, ByRef jc As Integer, ByRef ni As Integer, ByRef nj As Integer)
        'Restituisce una coppia Coordinate-Estensione per selezionare la riga
        Dim i1, j1, i2, j2 As Integer
        ' A fresh full-row selection is made unless extension is asked for, multiple selection is
        ' allowed, an anchor exists and the current selection already spans every column
        ' (|m_snj|+1 = column count). Otherwise the clicked row becomes the anchor.
        If Not agg Or Not m_psm Then
            ic = irig
            jc = 0
            ni = 0
            nj = m_str.NumCol - 1
        ElseIf m_csi < 0 OrElse m_csj < 0 OrElse Math.Abs(m_snj) + 1 <> m_ccol.Numero Then
            ic = irig
            jc = 0
            ni = 0
            nj = m_str.NumCol - 1
        Else
            Me.SelIndici(i1, j1, i2, j2)
            'Eso: (0,0)-(5,4) : (2,3)-(7,6) diventa (0,0)-(7,3)
            If irig < i1 Then
                'Verso riga alta
                If m_csi = j1 Then
                    'La selezione iniziale in fondo
                    ic = m_csi
                    ' Anchor at the bottom of the block: it stays and the extension goes negative.
                    ' Example: i1=2, j1=5, m_csi=5, click on row 0 gives ic=5, ni=-5, rows 0..5.
                    ni = irig - j1
                Else
                    'La selezione iniziale in cima
                    ic = irig
                    ' Anchor at the top: the clicked row becomes the anchor and the extension
                    ' counts down to j1. Example: i1=2, j1=5, m_csi=2, click on row 0 gives ic=0,
                    ' ni=5.
                    ni = j1 - irig
                End If
            ElseIf irig > j1 Then
                'Verso riga in fondo
                If m_csi = i1 Then
                    'La selezione iniziale in cima
                    ic = m_csi
                    ' Example: i1=2, j1=5, m_csi=2, click on row 8 gives ic=2, ni=6, rows 2..8.
                    ni = irig - i1
                Else
                    'La selezione iniziale in fondo
                    ic = irig
                    ni = i1 - irig
                End If
            Else
                'Rimane all'interno
                ic = m_csi
                ' A click inside the block keeps the current anchor and extension, and the
                ' selection still covers all columns.
                ni = m_sni
            End If
            jc = 0
            nj = m_str.NumCol - 1
        End If
    End Sub

    Private Sub SelColonna(ByVal icol As Integer, ByVal agg As Boolean, ByRef ic As Integer, ByRef jc As Integer, ByRef ni As Integer, ByRef nj As Integer)
        'Restituisce una coppia Coordinate-Estensione per selezionare la colonna
        Dim i1, j1, i2, j2 As Integer
        ' Extension only applies when asked, multiple selection is on, an anchor exists and the
        ' current selection covers every row; otherwise the whole clicked column is selected from
        ' row 0.
        If Not agg Then
            ic = 0
            jc = icol
            ni = m_str.NumRig - 1
            nj = 0
        ElseIf Not m_psm Then
            ic = 0
            jc = icol
            ni = m_str.NumRig - 1
            nj = 0
        ElseIf m_csi < 0 OrElse m_csj < 0 OrElse Math.Abs(m_sni) + 1 <> m_crig.Numero Then
            ic = 0
            jc = icol
            ni = m_str.NumRig - 1
            nj = 0
        Else
            Me.SelIndici(i1, j1, i2, j2)
            'Eso: (0,0)-(5,4) : (2,3)-(7,6) diventa (0,0)-(7,3)
            If icol < i2 Then
                'Verso colonna a sinistra
                If m_csj = j2 Then
                    'La selezione iniziale a destra
                    jc = m_csj
                    ' Mirrors SelRiga for columns; a negative nj means the block extends left from
                    ' the anchor column.
                    nj = icol - j2
                Else
                    'La selezione iniziale a sinistra
                    jc = icol
                    nj = j2 - icol
                End If
            ElseIf icol > j2 Then
                'Verso colonna a destra
                If m_csj = i2 Then
                    'La selezione iniziale a sinistra
                    jc = m_csj
                    nj = icol - i2
                Else
                    'La selezione iniziale a destra
                    jc = icol
                    nj = i2 - icol
                End If
            Else
                'Rimane all'interno
                jc = m_csj
                nj = m_snj
            End If
            ic = 0
            ni = m_str.NumRig - 1
        End If
    End Sub

    ''' <summary>
    ''' Empty table: anchor -1,-1 with zero extension, the same "nothing selected" state the other
    ''' selection routines test with m_csi &lt; 0.
    ''' </summary>
    Private Sub SelTutto(ByRef ic As Integer, ByRef jc As Integer, ByRef ni As Integer, ByRef nj As Integer)
        'Restituisce una coppia Coordinate-Estensione per selezionare la tabella
        If m_str.NumRig <= 0 OrElse m_str.NumCol <= 0 Then
            ic = -1
            jc = -1
            ni = 0
            nj = 0
        Else
            ic = 0
            jc = 0
            ni = m_str.NumRig - 1
            nj = m_str.NumCol - 1
        End If
    End Sub

    ''' <summary>
    ''' Extension is signed: anchor (3,2) and click (1,4) give ni=-2, nj=2, that is rows 1..3 and
    ''' columns 2..4. Without multiple selection or an anchor the clicked cell becomes the anchor.
    ''' </summary>
    Private Sub SelCella(ByVal irig As Integer, ByVal icol As Integer, ByRef ic As Integer, ByRef jc As Integer, ByRef ni As Integer, ByRef nj As Integer)
        'Restituisce una coppia Coordinate-Estensione per selezionare la cella
        If Not m_psm Then
            'Non è ammessa la selezione multipla
            ic = irig
            jc = icol
            ni = 0
            nj = 0
        ElseIf m_csi < 0 OrElse m_csj < 0 Then
            'Non è ancora selezionato nessun riquadro
            ic = irig
            jc = icol
            ni = 0
            nj = 0
        Else
            'Estende la selezione precedente
            ic = m_csi
            jc = m_csj
            ni = irig - m_csi
            nj = icol - m_csj
        End If
    End Sub

#End Region

#Region "Disegno"

    ''' <summary>
    ''' Width is the reserved area for the type (a square as wide as the header height for list and
    ''' boolean columns, the unit symbol for number columns) plus the title, or the widest cell if
    ''' larger, plus 2 px. Returns 0 when there are no columns.
    ''' </summary>
    Private Function CalcolaLarghezzaColonnaIdeale(ByVal jc As Integer, ByVal solotit As Boolean) As Integer
        'Calcola l'ideale larghezza delle colonne
        'Se solotit=True controlla solo la larghezza del titolo
        'altrimenti controlla anche le larghezze ideali delle celle
        If m_ccol.Numero <= 0 Then Return 0
        Dim g As Graphics = Me.CreateGraphics
        Dim ln As Single = 0  'Larghezza massima voluta
        'Init larghezza in base al tipo dato
        Select Case m_ccol(jc).TipoDato
            Case TabTipoDato.ElencoStringhe, TabTipoDato.Booleano
                ln = Me.GriTitoloRigAlt
            Case TabTipoDato.Numero
                Dim s As String = m_ccol(jc).TipoDatoGrandezza.Simbolo(m_ccol(jc).TipoDatoIndiceUnita)
                ln = g.MeasureString(s, Me.Font).Width
            Case Else
                'Niente
        End Select
        'Larghezza del titolo
        ln += g.MeasureString(m_ccol(jc).Titolo, Me.Font).Width
        'Larghezze delle celle
        If Not solotit Then
            'Cerca la larghezza massima del contenuto
            For i As Integer = 0 To m_str.NumRig - 1
                ' Each cell is measured with the height of its own row.
                ln = Gen.Max(ln, Me(i, jc).LarghezzaIdeale(g, Me.Font, m_crig(i).Altezza))
            Next
        End If
        ln += 2
        g.Dispose()
        Return ln
    End Function

    ''' <summary>
    ''' m_bi selects the frozen layout, where the header strips stay fixed while the cells scroll.
    ''' </summary>
    Private Sub Disegna(ByVal g As System.Drawing.Graphics)
        If m_bi Then
            Me.DisegnaBloccato(g)
        Else
            Me.DisegnaSbloccato(g)
        End If
    End Sub

    ''' <summary>
    ''' Scrolling layout: everything, headers included, is offset by AutoScrollPosition, which is
    ''' zero or negative, so content moves up and left as the user scrolls. m_sf is shared, so its
    ''' alignment is set before each group: centred for column titles, near for row titles and
    ''' cells.
    ''' </summary>
    Private Sub DisegnaSbloccato(ByVal g As System.Drawing.Graphics)
        'Disegno:
        Dim p0 As Point = Me.AutoScrollPosition
        Dim sz As Size = Me.ClientSize

        ' The background is cleared only for an empty table; a disabled control is cleared with
        ' the window colour instead of BackColor.
        If m_str.Vuota Then
            If Me.Enabled Then
                g.Clear(Me.BackColor)
            Else
                g.Clear(SystemColors.Window)
            End If
        End If
        '1) inizializzazione iniziale: cella titolo
        Dim i, j As Integer
        Dim r0 As Rectangle
        r0.X = p0.X
        r0.Y = p0.Y
        r0.Height = Me.GriTitoloRigAlt
        r0.Width = Me.GriTitoloColLar
        g.FillRectangle(SystemBrushes.Control, r0)
        g.DrawRectangle(SystemPens.ControlDark, r0.Left, r0.Top, r0.Width, r0.Height)
        '2) disegno i nomi delle colonne
        m_sf.Alignment = StringAlignment.Center
        ' The column header strip is skipped entirely when it is scrolled out of view.
        If Me.GriTitoloRigAlt + p0.Y > 0 And p0.Y < sz.Height Then
            r0.X = Me.GriTitoloColLar + p0.X
            r0.Y = p0.Y
            r0.Height = Me.GriTitoloRigAlt
            For i = 0 To m_ccol.Numero - 1
                r0.Width = m_ccol(i).Larghezza
                ' Only visible headers are painted, but X is always advanced so later columns keep
                ' their position.
                If r0.Right >= 0 And r0.Left <= sz.Width Then
                    'Disegno della cella
                    Me.DisegnaCellaTitoloColonna(g, r0, i)
                End If
                r0.X += r0.Width
            Next i
        End If
        '3) disegno i nomi delle righe
        m_sf.Alignment = StringAlignment.Near
        If Me.GriTitoloColLar + p0.X > 0 And p0.X < sz.Width Then
            r0.X = p0.X
            r0.Y = Me.GriTitoloRigAlt + p0.Y
            r0.Width = Me.GriTitoloColLar
            For i = 0 To m_crig.Numero - 1
                r0.Height = m_crig(i).Altezza
                If r0.Bottom >= 0 And r0.Top <= sz.Height Then
                    'Disegno della cella
                    Me.DisegnaCellaTitoloRiga(g, r0, i)
                End If
                r0.Y += r0.Height
            Next i
        End If
        '4) disegno le celle
        m_sf.Alignment = StringAlignment.Near
        r0.Y = Me.GriTitoloRigAlt + p0.Y
        For i = 0 To m_str.NumRig - 1
            r0.X = Me.GriTitoloColLar + p0.X
            r0.Height = m_crig(i).Altezza
            For j = 0 To m_str.NumCol - 1
                r0.Width = m_ccol(j).Larghezza
                If r0.Bottom >= 0 And r0.Top <= sz.Height And r0.Right >= 0 And r0.Left <= sz.Width Then
                    'Disegno della cella
                    Me.DisegnaCella(g, r0, i, j)
                End If
                r0.X += r0.Width
            Next j
            r0.Y += r0.Height
        Next i
    End Sub

    ''' <summary>
    ''' Frozen layout: cells are painted first, then the headers at x=0 / y=0, so the headers cover
    ''' cells scrolled beneath them; the corner is painted last over both strips. Changing this
    ''' order lets cells show through the headers.
    ''' </summary>
    Private Sub DisegnaBloccato(ByVal g As System.Drawing.Graphics)
        'Disegno:
        Dim p0 As Point = Me.AutoScrollPosition
        Dim sz As Size = Me.ClientSize

        '1) disegno le celle
        Dim i, j As Integer
        Dim r0 As Rectangle
        If m_str.Vuota Then
            If Me.Enabled Then
                g.Clear(Me.BackColor)
            Else
                g.Clear(SystemColors.Window)
            End If
        Else
            m_sf.Alignment = StringAlignment.Near
            r0.Y = Me.GriTitoloRigAlt + p0.Y
            For i = 0 To m_str.NumRig - 1
                r0.X = Me.GriTitoloColLar + p0.X
                r0.Height = m_crig(i).Altezza
                For j = 0 To m_str.NumCol - 1
                    r0.Width = m_ccol(j).Larghezza
                    If r0.Bottom >= 0 And r0.Top <= sz.Height And r0.Right >= 0 And r0.Left <= sz.Width Then
                        'Disegno della cella
                        Me.DisegnaCella(g, r0, i, j)
                    End If
                    r0.X += r0.Width
                Next j
                r0.Y += r0.Height
            Next i
        End If
        '2) disegno i nomi delle colonne
        m_sf.Alignment = StringAlignment.Center
        r0.X = Me.GriTitoloColLar + p0.X
        r0.Y = 0
        r0.Height = Me.GriTitoloRigAlt
        For i = 0 To m_ccol.Numero - 1
            r0.Width = m_ccol(i).Larghezza
            If r0.Right >= 0 And r0.Left <= sz.Width Then
                'Disegno della cella
                Me.DisegnaCellaTitoloColonna(g, r0, i)
            End If
            r0.X += r0.Width
        Next i
        '3) disegno i nomi delle righe
        m_sf.Alignment = StringAlignment.Near
        r0.X = 0
        r0.Y = Me.GriTitoloRigAlt + p0.Y
        r0.Width = Me.GriTitoloColLar
        For i = 0 To m_crig.Numero - 1
            r0.Height = m_crig(i).Altezza
            If r0.Bottom >= 0 And r0.Top <= sz.Height Then
                'Disegno della cella
                Me.DisegnaCellaTitoloRiga(g, r0, i)
            End If
            r0.Y += r0.Height
        Next i
        '4) cella titolo
        r0.X = 0
        r0.Y = 0
        r0.Height = Me.GriTitoloRigAlt
        r0.Width = Me.GriTitoloColLar
        g.FillRectangle(SystemBrushes.Control, r0)
        g.DrawRectangle(SystemPens.ControlDark, r0.Left, r0.Top, r0.Width, r0.Height)
    End Sub

    Private Sub DisegnaCellaTitoloRiga(ByVal g As Graphics, ByVal r0 As Rectangle, ByVal i As Integer)
        'Disegno del contenuto della cella di un titolo riga (ma anche colonna) nell'area r0
        Dim br As Brush = Nothing
        Dim c As Color
        '1) sfondo
        c = m_crig(i).ColSfondo
        ' The row of the selection anchor gets a highlighted header.
        If i = m_csi Then c = Col.ColoreEvidenziato(c)
        br = New SolidBrush(c)
        g.FillRectangle(br, r0)
        br.Dispose()
        g.DrawRectangle(SystemPens.ControlDarkDark, r0.Left, r0.Top, r0.Width, r0.Height)
        '2) contenuto (testo)
        br = New SolidBrush(m_crig(i).ColTesto)
        g.DrawString(m_crig(i).Titolo, Me.Font, br, _
                 New RectangleF(r0.X, r0.Y, r0.Width, r0.Height), m_sf)
        br.Dispose()
    End Sub

    Private Sub DisegnaCellaTitoloColonna(ByVal g As Graphics, ByVal r0 As Rectangle, ByVal i As Integer)
        'Disegno del contenuto della cella di un titolo colonna nell'area r0, come per le righe
        Dim br As Brush = Nothing
        Dim c As Color
        '1) sfondo
        c = m_ccol(i).ColSfondo
        ' The column of the selection anchor gets a highlighted header.
        If i = m_csj Then c = Col.ColoreEvidenziato(c)
        br = New SolidBrush(c)
        g.FillRectangle(br, r0)
        br.Dispose()
        g.DrawRectangle(SystemPens.ControlDarkDark, r0.Left, r0.Top, r0.Width, r0.Height)
        '2) contenuto (testo)
        br = New SolidBrush(m_ccol(i).ColTesto)
        g.DrawString(m_ccol(i).Titolo, Me.Font, br, _
                 New RectangleF(r0.X, r0.Y, r0.Width, r0.Height), m_sf)
        br.Dispose()
    End Sub

    Private Sub DisegnaCella(ByVal g As System.Drawing.Graphics, ByVal r0 As Rectangle, ByVal i As Integer, ByVal j As Integer)
        'Disegno del contenuto della cella (i,j) nell'area r0

        'Se è appena entrata nello scope, ovvero da ridisegnare perchè evidenziata
        'Deve controllare tutti i suoi oggetti (non solo Contenuto,ma anche interni contenuto e applicazione)

        Dim i1, j1, i2, j2 As Integer

        If Me.Enabled Then

            Dim b_r As Boolean = Me.CellaReadOnly(i, j)
            '1) Determino se la cella è Selezionata o meno
            Dim sel As Boolean = False
            'Che riquadro selezionato contiene:
            If m_vss OrElse Me.ContainsFocus Then
                Me.SelIndici(i1, i2, j1, j2)
                ' A cell counts as selected only when m_vss is set or the focus is inside the
                ' control, so without focus the grid paints as unselected unless m_vss asks
                ' otherwise.
                If i >= i1 And i <= i2 _
                    And j >= j1 And j <= j2 Then
                    sel = True
                End If
            End If
            '2) disegno il contenuto (il background è sempre uguale)
            '2a) testo
            If e_userpaint IsNot Nothing AndAlso m_ccol(j).TipoDato = TabTipoDato.DatoUtente Then
                '2b) possibilità di Paint Report in modo personalizzato in un richiamo da gestire a livello di template
                e_userpaintea.ImpostaDati(i, j, g, r0, Me.Font, m_sf, Me.CellaColorBg(i, j), Me.CellaColorFg(i, j), True, sel, b_r)
                ' The same event args instance is refilled for every cell before this call, so a
                ' handler must read it during the call and not keep it.
                e_userpaint.Invoke(Me, e_userpaintea)
            Else
                Me(i, j).Disegna(g, r0, Me.Font, m_sf, Me.CellaColorBg(i, j), Me.CellaColorFg(i, j), True, sel, b_r)
            End If
            '3) Se è selezionata, evidenzio i bordi esterni:
            If sel Then
                'Sono colorati solo sui bordi del riquadro
                If m_sni = 0 And m_snj = 0 Then
                    'Coincidono i riquadri, tutti i bordi!
                    If i = m_csi And j = m_csj Then
                        'La cella di selezione, anche i bordi interni:
                        Dim p As New Pen(Color.Black, 2)
                        ' With a 2 px pen the rectangle is moved 1 px inward, so the thick frame
                        ' of the anchor cell stays inside the cell area.
                        g.DrawRectangle(p, r0.Left + 1, r0.Top + 1, r0.Width - 1, r0.Height - 1)
                        p.Dispose()
                    Else
                        'Le altre comunque solo i bordi esterni
                        g.DrawRectangle(SystemPens.ControlDark, r0.Left, r0.Top, r0.Width, r0.Height)
                    End If
                ElseIf i < i1 - 1 Or i > i2 + 1 Or j < j1 - 1 Or j > j2 + 1 _
                    Or i > i1 And i < i2 And j > j1 And j < j2 Then
                    'Non confina con nessuna cella
                    'Oppure è totalmente all'interno del riquadro di selezione
                    g.DrawRectangle(SystemPens.ControlDark, r0.Left, r0.Top, r0.Width, r0.Height)
                Else
                    'Sono celle esterne ai bordi esterni del riquadro di selezione
                    Dim p As New Pen(Color.Black, 2)
                    ' Each side gets the thick black line only when it lies on the edge of the
                    ' selected block; the other sides keep the normal grid line. Top and left
                    ' lines are moved 1 px inward so the 2 px pen stays inside the cell.
                    If j >= j1 And j <= j2 And i = i1 Then
                        g.DrawLine(p, r0.Left, r0.Top + 1, r0.Right, r0.Top + 1)
                    Else : g.DrawLine(SystemPens.ControlDark, r0.Left, r0.Top, r0.Right, r0.Top)
                    End If
                    If j >= j1 And j <= j2 And i = i2 Then
                        g.DrawLine(p, r0.Left, r0.Bottom - 1, r0.Right, r0.Bottom - 1)
                    Else : g.DrawLine(SystemPens.ControlDark, r0.Left, r0.Bottom, r0.Right, r0.Bottom)
                    End If
                    If i >= i1 And i <= i2 And j = j1 Then
                        g.DrawLine(p, r0.Left + 1, r0.Top, r0.Left + 1, r0.Bottom)
                    Else : g.DrawLine(SystemPens.ControlDark, r0.Left, r0.Top, r0.Left, r0.Bottom)
                    End If
                    If i >= i1 And i <= i2 And j = j2 Then
                        g.DrawLine(p, r0.Right, r0.Top, r0.Right, r0.Bottom)
                    Else : g.DrawLine(SystemPens.ControlDark, r0.Right, r0.Top, r0.Right, r0.Bottom)
                    End If
                    p.Dispose()
                End If
            Else
                'Il disegno del background
                'Disegno i bordi come griglia "bombata"
                g.DrawRectangle(SystemPens.ControlDark, r0.Left, r0.Top, r0.Width, r0.Height)
            End If
            '4) Il Singolo Click (apre il combo o il menù)
            If m_ccol(j).SingoloClickAttivo Then
                'Area di dimensione fissa (6 pixel)
                If r0.Width > 6 And r0.Height > 6 Then
                    ' Drawn only for cells larger than 6x6, the same limit RettangoloSimboloCella
                    ' applies.
                    Dim pt() As Point = Me.PoligonoSimboloCella(r0)    'Punti del poligono
                    g.FillPolygon(SystemBrushes.Highlight, pt)
                End If
            End If
        Else
            'Cella disabilitata ReadOnly
            'Non ho focus
            If e_userpaint IsNot Nothing AndAlso m_ccol(j).TipoDato = TabTipoDato.DatoUtente Then
                '2b) possibilità di Paint Report in modo personalizzato in un richiamo da gestire a livello di template
                e_userpaintea.ImpostaDati(i, j, g, r0, Me.Font, m_sf, Me.CellaColorBg(i, j), Me.CellaColorFg(i, j), False, False, False)
                e_userpaint.Invoke(Me, e_userpaintea)
            Else
                Me(i, j).Disegna(g, r0, Me.Font, m_sf, Me.CellaColorBg(i, j), Me.CellaColorFg(i, j), False, False, False)
            End If
            ' Disabled: no selection and no read-only flag are passed, and the grid lines use the
            ' grey text colour.
            g.DrawRectangle(SystemPens.GrayText, r0.Left, r0.Top, r0.Width, r0.Height)
        End If
    End Sub

    ''' <summary>
    ''' Returns the width of the right-hand symbol or button area of a column header; the title area
    ''' is the rest. The per-type widths match CalcolaLarghezzaColonnaIdeale, and CercaCella uses
    ''' this value to split header clicks, so change both together.
    ''' </summary>
    Private Function CalcolaZoneCellaTitoloColonna(ByVal g As Graphics, ByVal r0 As Rectangle, ByVal i As Integer) As Single
        'Restituisce la larghezza di zona2 (X->r0.Width-CalcolaZoneCellaTitoloColonna)
        Dim ln2 As Single = 0
        'Area 2 in base al tipo dato
        Select Case m_ccol(i).TipoDato
            Case TabTipoDato.ElencoStringhe, TabTipoDato.Booleano
                ln2 = Me.GriTitoloRigAlt
            Case TabTipoDato.Numero
                Dim s As String = m_ccol(i).TipoDatoGrandezza.Simbolo(m_ccol(i).TipoDatoIndiceUnita)
                ln2 = g.MeasureString(s, Me.Font).Width
            Case Else
                'Niente
        End Select
        'Traslo tutto a sinistra (altra area)
        Dim ln As Single = g.MeasureString(m_ccol(i).Titolo, Me.Font).Width
        'Se è maggiore della larghezza della colonna
        If ln + ln2 > r0.Width AndAlso r0.Width - ln2 < 10 Then
            'riduce la dimensione del simbolo ma mantiene spazio (in ogni caso) di almeno r0.Width-10 per la scritta
            ln2 = Math.Max(r0.Width - 10, 1)
        End If
        ' Example: column 30 px, unit symbol 25 px, title 20 px: 20+25 > 30 and only 5 px are
        ' left, so the button area becomes 20 px, leaving 10 px for the title. A column 8 px wide
        ' gives 1, never zero or negative.
        Return ln2
    End Function

    ''' <summary>
    ''' Returns the zone under (x,y) in client coordinates. ics/jcs stay -1 unless a header or cell
    ''' is hit, and both hold the same index for a row or column header. r0 returns the rectangle
    ''' that was hit.
    ''' </summary>
    Private Function CercaCella(ByVal x As Integer, ByVal y As Integer, _
                                ByRef ics As Integer, ByRef jcs As Integer, _
                                ByRef r0 As Rectangle) As TabZona
        'Disegno:
        If m_bi Then
            Return Me.CercaCellaBloccato(x, y, ics, jcs, r0)
        Else
            Return Me.CercaCellaSbloccato(x, y, ics, jcs, r0)
        End If
    End Function

    Private Function CercaCellaSbloccato(ByVal x As Integer, ByVal y As Integer, _
                                ByRef ics As Integer, ByRef jcs As Integer, _
                                ByRef r0 As Rectangle) As TabZona
        'Restituisce se su trova su <titolo righe>, <titolo colonne>, <celle> *SBLOCCATO*
        'in ics,jcs la cella in cui si trova
        'in R0 il rettangolo di quell'ambito
        Dim p0 As Point = Me.AutoScrollPosition 'Coordinate di scroll in punti
        ics = -1
        jcs = -1
        ' Negative coordinates never hit anything. The corner is tested before the headers, and
        ' the <= tests make the boundary pixel belong to the header strips.
        If x < 0 OrElse y < 0 Then Return TabZona.Nessuna
        If m_crig.Numero > 0 OrElse m_ccol.Numero > 0 Then
            'c'è il tasto
            If x <= Me.GriTitoloColLar + p0.X _
                AndAlso y <= Me.GriTitoloRigAlt + p0.Y Then
                Return TabZona.TastoRigheColonne
            End If
        End If
        ' è sulle righe?
        If m_crig.Numero > 0 AndAlso x <= Me.GriTitoloColLar + p0.X Then
            Dim i As Integer
            r0.Y = Me.GriTitoloRigAlt + p0.Y
            r0.X = p0.X
            r0.Width = Me.GriTitoloColLar
            For i = 0 To m_str.NumRig - 1
                r0.Height = m_crig(i).Altezza
                If r0.Contains(x, y) Then
                    ics = i
                    jcs = i
                    Return TabZona.TitoloRighe
                End If
                r0.Y += r0.Height
            Next i
            ' è su in una colonna?
        ElseIf m_ccol.Numero > 0 AndAlso y <= Me.GriTitoloRigAlt + p0.Y Then
            Dim g As Graphics = Me.CreateGraphics
            Dim j As Integer
            Dim rs2 As RectangleF  'Area 2, ovvero tasto per i simboli
            Dim lnc2 As Single      'Larghezza di area 2
            r0.Y = p0.Y
            r0.X = Me.GriTitoloColLar + p0.X
            r0.Height = Me.GriTitoloRigAlt
            For j = 0 To m_str.NumCol - 1
                r0.Width = m_ccol(j).Larghezza
                '1) Deve controllare il simbolo
                lnc2 = CalcolaZoneCellaTitoloColonna(g, r0, j)
                ' The header splits into a title area on the left and a button area on the right,
                ' as wide as CalcolaZoneCellaTitoloColonna returns; the two give different zones.
                rs2 = New RectangleF(r0.X, r0.Y, r0.Width - lnc2, r0.Height)
                If rs2.Contains(x, y) Then
                    'è il nome della colonna
                    ics = j : jcs = j
                    g.Dispose()
                    Return TabZona.TitoloColonne
                End If
                '2) area2: tasto
                rs2 = New RectangleF(r0.X + r0.Width - lnc2, r0.Y, lnc2, r0.Height)
                If rs2.Contains(x, y) Then
                    'è il tasto
                    ics = j : jcs = j
                    g.Dispose()
                    Return TabZona.TastoColonne
                End If
                r0.X += r0.Width
            Next j
            g.Dispose()
        ElseIf m_str.NumRig > 0 AndAlso m_str.NumCol > 0 Then
            'è una cella qualunque?
            Dim i, j As Integer
            r0.Y = Me.GriTitoloRigAlt + p0.Y
            For i = 0 To m_str.NumRig - 1
                r0.X = Me.GriTitoloColLar + p0.X
                r0.Height = m_crig(i).Altezza
                For j = 0 To m_str.NumCol - 1
                    r0.Width = m_ccol(j).Larghezza
                    If r0.Contains(x, y) Then
                        ics = i : jcs = j
                        Return TabZona.Celle
                    End If
                    r0.X += r0.Width
                Next j
                r0.Y += r0.Height
            Next i
        End If
        Return TabZona.Nessuna
    End Function

    Private Function CercaCellaBloccato(ByVal x As Integer, ByVal y As Integer, _
                               ByRef ics As Integer, ByRef jcs As Integer, _
                               ByRef r0 As Rectangle) As TabZona
        'Restituisce se su trova su <titolo righe>, <titolo colonne>, <celle> *BLOCCATO*
        'in ics,jcs la cella in cui si trova
        'in r0 il rettangolo di quell'ambito
        Dim p0 As Point = Me.AutoScrollPosition 'Coordinate di scroll in punti
        ics = -1
        jcs = -1
        If x < 0 OrElse y < 0 Then Return TabZona.Nessuna
        ' Frozen layout: header strips are tested without the scroll offset on their fixed axis,
        ' matching DisegnaBloccato.
        If m_crig.Numero > 0 OrElse m_ccol.Numero > 0 Then
            'c'è il tasto
            If x <= Me.GriTitoloColLar _
                AndAlso y <= Me.GriTitoloRigAlt Then
                Return TabZona.TastoRigheColonne
            End If
        End If
        ' è sulle righe?
        If m_crig.Numero > 0 AndAlso x <= Me.GriTitoloColLar Then
            Dim i As Integer
            r0.Y = Me.GriTitoloRigAlt + p0.Y
            r0.X = 0
            r0.Width = Me.GriTitoloColLar
            For i = 0 To m_str.NumRig - 1
                r0.Height = m_crig(i).Altezza
                If r0.Contains(x, y) Then
                    ics = i
                    jcs = i
                    Return TabZona.TitoloRighe
                End If
                r0.Y += r0.Height
            Next i
            ' è su in una colonna?
        ElseIf m_ccol.Numero > 0 AndAlso y <= Me.GriTitoloRigAlt Then
            Dim g As Graphics = Me.CreateGraphics
            Dim j As Integer
            Dim rs2 As RectangleF  'Area 2, ovvero tasto per i simboli
            Dim lnc2 As Single      'Larghezza di area 2
            r0.Y = 0
            r0.X = Me.GriTitoloColLar + p0.X
            r0.Height = Me.GriTitoloRigAlt
            For j = 0 To m_str.NumCol - 1
                r0.Width = m_ccol(j).Larghezza
                '1) Deve controllare il simbolo
                lnc2 = CalcolaZoneCellaTitoloColonna(g, r0, j)
                rs2 = New RectangleF(r0.X, r0.Y, r0.Width - lnc2, r0.Height)
                If rs2.Contains(x, y) Then
                    'è il nome della colonna
                    ics = j : jcs = j
                    g.Dispose()
                    Return TabZona.TitoloColonne
                End If
                '2) area2: tasto
                rs2 = New RectangleF(r0.X + r0.Width - lnc2, r0.Y, lnc2, r0.Height)
                If rs2.Contains(x, y) Then
                    'è il tasto
                    ics = j : jcs = j
                    g.Dispose()
                    Return TabZona.TastoColonne
                End If
                r0.X += r0.Width
            Next j
            g.Dispose()
        ElseIf m_str.NumRig > 0 AndAlso m_str.NumCol > 0 Then
            'è una cella qualunque?
            Dim i, j As Integer
            r0.Y = Me.GriTitoloRigAlt + p0.Y
            For i = 0 To m_str.NumRig - 1
                r0.X = Me.GriTitoloColLar + p0.X
                r0.Height = m_crig(i).Altezza
                For j = 0 To m_str.NumCol - 1
                    r0.Width = m_ccol(j).Larghezza
                    If r0.Contains(x, y) Then
                        ics = i : jcs = j
                        Return TabZona.Celle
                    End If
                    r0.X += r0.Width
                Next j
                r0.Y += r0.Height
            Next i
        End If
        Return TabZona.Nessuna
    End Function

    ''' <summary>
    ''' Geometry of the scrolling layout only. Indices must be in range, because the width and
    ''' height of the given cell are read.
    ''' </summary>
    Private Function RettangoloCella(ByVal ic As Integer, ByVal jc As Integer) As Rectangle
        'Restituisce il rettangolo della cella coordinata ic,jc SBLOCCATO
        Dim p0 As Point = Me.AutoScrollPosition 'Coordinate di scroll in punti
        Dim r0 As Rectangle = New Rectangle(Me.GriTitoloColLar + p0.X, Me.GriTitoloRigAlt + p0.Y, 0, 0)
        Dim j As Integer
        For j = 0 To jc - 1
            r0.X += m_ccol(j).Larghezza
        Next
        r0.Width = m_ccol(jc).Larghezza
        Dim i As Integer
        For i = 0 To ic - 1
            r0.Y += m_crig(i).Altezza
        Next
        r0.Height = m_crig(ic).Altezza
        Return r0
    End Function

    Private Function RettangoloTitoloRiga(ByVal ic As Integer) As Rectangle
        'Restituisce il rettangolo del titolo di riga coordinata ic SBLOCCATO
        Dim p0 As Point = Me.AutoScrollPosition 'Coordinate di scroll in punti
        Dim r0 As Rectangle = New Rectangle(0 + p0.X, Me.GriTitoloRigAlt + p0.Y, 0, 0)
        Dim i As Integer
        For i = 0 To ic - 1
            r0.Y += m_crig(i).Altezza
        Next
        r0.Width = Me.GriTitoloColLar
        r0.Height = m_crig(ic).Altezza
        Return r0
    End Function

    ''' <summary>
    ''' Width spans all columns.
    ''' </summary>
    Private Function RettangoloRiga(ByVal ic As Integer) As Rectangle
        'Restituisce il rettangolo della riga coordinata ic SBLOCCATO
        Dim p0 As Point = Me.AutoScrollPosition 'Coordinate di scroll in punti
        Dim r0 As Rectangle = New Rectangle(Me.GriTitoloColLar + p0.X, Me.GriTitoloRigAlt + p0.Y, 0, 0)
        Dim i, j As Integer
        For j = 0 To m_ccol.Numero - 1
            r0.Width += m_ccol(j).Larghezza
        Next
        For i = 0 To ic - 1
            r0.Y += m_crig(i).Altezza
        Next
        r0.Height = m_crig(ic).Altezza
        Return r0
    End Function

    Private Function RettangoloTitoloColonna(ByVal jc As Integer) As Rectangle
        'Restituisce il rettangolo del titolo di colonna coordinata jc SBLOCCATO
        Dim p0 As Point = Me.AutoScrollPosition 'Coordinate di scroll in punti
        Dim r0 As Rectangle = New Rectangle(Me.GriTitoloColLar + p0.X, 0 + p0.Y, 0, 0)
        Dim j As Integer
        For j = 0 To jc - 1
            r0.X += m_ccol(j).Larghezza
        Next
        r0.Width = m_ccol(jc).Larghezza
        r0.Height = Me.GriTitoloRigAlt
        Return r0
    End Function

    ''' <summary>
    ''' Height spans all rows.
    ''' </summary>
    Private Function RettangoloColonna(ByVal jc As Integer) As Rectangle
        'Restituisce il rettangolo della Colonna coordinata jc SBLOCCATO
        Dim p0 As Point = Me.AutoScrollPosition 'Coordinate di scroll in punti
        Dim r0 As Rectangle = New Rectangle(Me.GriTitoloColLar + p0.X, Me.GriTitoloRigAlt + p0.Y, 0, 0)
        Dim i, j As Integer
        For j = 0 To jc - 1
            r0.X += m_ccol(j).Larghezza
        Next
        r0.Width = m_ccol(jc).Larghezza
        For i = 0 To m_crig.Numero - 1
            r0.Height += m_crig(i).Altezza
        Next
        Return r0
    End Function

    Private Function PoligonoSimboloCella(ByVal r0 As Rectangle) As Point()
        'Restituisce il poligono del simbolo OnClick (BLOCCATO,SBLOCCATO)
        Dim p(2) As Point    'Punti del poligono
        ' p(2) holds three points, filled by the overload with the same name.
        PoligonoSimboloCella(r0, p)
        Return p
    End Function

    Private Sub PoligonoSimboloCella(ByVal r0 As Rectangle, ByVal p() As Point)
        'Triangolo nell'angolo in alto a sinistra, dentro il rettangolo di RettangoloSimboloCella
        p(0) = New Point(r0.Left, r0.Top)
        p(1) = New Point(r0.Left + 6, r0.Top)
        p(2) = New Point(r0.Left, r0.Top + 6)
    End Sub

    ''' <summary>
    ''' Keeps the top-left corner. A cell not larger than 6x6 gets an empty rectangle, whose
    ''' Contains is always false.
    ''' </summary>
    Private Function RettangoloSimboloCella(ByVal r0 As Rectangle) As Rectangle
        'Se la cella è sufficientemente grande, restituisce 
        'il rettangolo del simbolo (BLOCCATO,SBLOCCATO)
        If r0.Width > 6 And r0.Height > 6 Then
            r0.Width = 6
            r0.Height = 6
        Else
            r0.Width = 0
            r0.Height = 0
        End If
        Return r0
    End Function

    Private Sub CtrlImpostaImg()
        If m_str Is Nothing Then Exit Sub
        'Imposto le dimensioni:
        'Titolo
        'Aggiunta delle larghezze delle colonne
        Dim ln0 As Integer = Me.GriTitoloColLar + Me.CelleLarghezza + 1
        'Aggiunta delle altezze delle righe
        Dim ht0 As Integer = Me.GriTitoloRigAlt + Me.CelleAltezza + 1
        ' The +1 in both sizes covers the last grid line: DrawRectangle of width w touches w+1
        ' pixels, so without it the right and bottom borders could fall outside the scroll area.
        Me.AutoScrollMinSize = New Size(ln0, ht0)
    End Sub

    ''' <summary>
    ''' Text, number and colour columns share one text box; any other type returns Nothing and gets
    ''' no editor.
    ''' </summary>
    Private Function CtrlDaTipoDato(ByVal td As TabTipoDato) As Control
        'Restituisce il controllo associato al tipo dato
        Select Case td
            Case TabTipoDato.Stringa, TabTipoDato.Numero, TabTipoDato.Colore
                Return c_txt
            Case TabTipoDato.ElencoStringhe
                Return c_com
            Case TabTipoDato.DatoUtente
                Return c_pan
            Case TabTipoDato.Decimale
                Return c_dec
            Case TabTipoDato.Booleano
                Return c_chk
            Case Else
                Return Nothing
        End Select
    End Function

#End Region

End Class
