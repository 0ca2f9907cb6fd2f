''' <summary>
''' Lettore dati di una tavola DXF
''' </summary>
Friend NotInheritable Class DXFLeggiTavola
    Inherits MideVan.DXFLettore
    'Definizioni locali
    Private m_w As WizImportaDxf 'Wizard chiamante
    Private m_dl As List(Of MideVan.Dxf.DXFLayer) 'Elenco dei Layer
    Private m_db As List(Of MideVan.Dxf.DXFBlock) 'Elenco dei Blocchi
    Private m_cerc As List(Of MideVan.G2dCerchio) 'Elenco dei cerchi sul cavo
    Private m_segc As List(Of MideVan.G2dSegmento) 'Elenco dei segmenti sul cavo
    Private m_sege As List(Of MideVan.G2dSegmento) 'Elenco dei segmenti esterni della sezione
    Private m_segi As List(Of MideVan.G2dSegmento) 'Elenco dei segmenti interni della sezione
    Private m_polge As List(Of MideVan.G2dPoligono) 'Elenco dei poligoni esterni della sezione
    Private m_polgi As List(Of MideVan.G2dPoligono) 'Elenco dei poligoni interni della sezione
    ''' <summary>
    ''' Costruttore
    ''' </summary>
    Friend Sub New(ByVal w As WizImportaDxf)
        MyBase.New()
        ' Wizard settings are read on every call, not copied here.
        m_w = w
        m_dl = New List(Of MideVan.Dxf.DXFLayer)
        m_db = New List(Of MideVan.Dxf.DXFBlock)
        m_cerc = New List(Of MideVan.G2dCerchio)
        m_segc = New List(Of MideVan.G2dSegmento)
        m_sege = New List(Of MideVan.G2dSegmento)
        m_segi = New List(Of MideVan.G2dSegmento)
        m_polge = New List(Of MideVan.G2dPoligono)
        m_polgi = New List(Of MideVan.G2dPoligono)
    End Sub
    ''' <summary>
    ''' Elenco dei cerchi che rappresentano il cavo
    ''' </summary>
    Friend ReadOnly Property CerchiCav() As List(Of MideVan.G2dCerchio)
        Get
            ' The live list is returned, so callers see later additions and clearing.
            Return m_cerc
        End Get
    End Property
    ''' <summary>
    ''' Elenco dei segmenti che rappresentano il cavo
    ''' </summary>
    Friend ReadOnly Property SegmentiCav() As List(Of MideVan.G2dSegmento)
        Get
            Return m_segc
        End Get
    End Property
    ''' <summary>
    ''' Elenco dei segmenti che rappresentano la sezione (esterno)
    ''' </summary>
    Friend ReadOnly Property SegmentiEst() As List(Of MideVan.G2dSegmento)
        Get
            Return m_sege
        End Get
    End Property
    ''' <summary>
    ''' Elenco dei segmenti che rappresentano la sezione (interno)
    ''' </summary>
    Friend ReadOnly Property SegmentiInt() As List(Of MideVan.G2dSegmento)
        Get
            Return m_segi
        End Get
    End Property
    ''' <summary>
    ''' Elenco dei poligoni che rappresentano la sezione (esterno)
    ''' </summary>
    Friend ReadOnly Property PoligoniEst() As List(Of MideVan.G2dPoligono)
        Get
            Return m_polge
        End Get
    End Property
    ''' <summary>
    ''' Elenco dei poligoni che rappresentano la sezione (interno)
    ''' </summary>
    Friend ReadOnly Property PoligoniInt() As List(Of MideVan.G2dPoligono)
        Get
            Return m_polgi
        End Get
    End Property
    ''' <summary>
    ''' Svuota tutti gli elementi caricati 
    ''' </summary>
    Friend Sub Svuota()
        ' Layers and blocks are cleared as well, so a new read starts with no lookups left
        ' over. The lists returned by the properties are these same instances and are emptied
        ' in place.
        m_dl.Clear()
        m_db.Clear()
        m_cerc.Clear()
        m_segc.Clear()
        m_sege.Clear()
        m_segi.Clear()
        m_polge.Clear()
        m_polgi.Clear()
    End Sub
    ''' <summary>
    ''' Test se due valori sono uguali
    ''' </summary>
    Private Function ValoriUguali(ByVal v1 As Double, ByVal v2 As Double) As Boolean
        Dim ndc As Integer
        ndc = Convert.ToInt32(m_w.c_ndc.Value)
        ' Equality holds at the number of decimals chosen in the wizard, on the raw values
        ' before scaling.
        v1 = Math.Round(v1, ndc)
        v2 = Math.Round(v2, ndc)
        If v1 <> v2 Then Return False
        Return True
    End Function
    ''' <summary>
    ''' Arrotonda un valore e lo scala 
    ''' </summary>
    Private Function ArrotondaEScala(ByVal v As Double) As Double
        Dim ndc As Integer
        Dim csv As Double
        ndc = Convert.ToInt32(m_w.c_ndc.Value)
        csv = Convert.ToDouble(m_w.c_csv.Value)
        ' Scaling is done before rounding, so the number of decimals applies to the scaled
        ' value. Example: v 1.23456, csv 10, ndc 2 gives 12.35. Math.Round rounds midpoints to
        ' even, so 0.125 becomes 0.12.
        Return Math.Round(v * csv, ndc)
    End Function

    ''' <summary>
    ''' Ricava il colore che deve assumere una entità DXF
    ''' </summary>
    ''' <param name="e">Entità DXF</param>
    ''' <param name="ins">Entità block insert DXF</param>
    ''' <returns>Il colore da considerare</returns>
    Private Function RicavaColore(ByVal e As MideVan.Dxf.DXFEntity, ByVal ins As MideVan.Dxf.DXFEntInsert) As System.Drawing.Color
        Dim cl As System.Drawing.Color = Drawing.Color.White
        Dim i As Integer
        ' In DXF, color 0 means BYBLOCK and 256 means BYLAYER, so an entity inside a block
        ' takes the insert's color, and that in turn may come from the insert's layer. If the
        ' layer is not found, white is used.
        If (e.Color = 0) AndAlso (ins IsNot Nothing) Then
            If (ins.Color = 256) Then
                For i = 0 To m_dl.Count - 1
                    If (m_dl(i).Name = ins.LayerName) Then
                        cl = MideVan.Dxf.ColoreACI(m_dl(i).Color)
                        Exit For
                    End If
                Next
            Else
                cl = MideVan.Dxf.ColoreACI(ins.Color)
            End If
        Else
            If (e.Color = 256) Then
                For i = 0 To m_dl.Count - 1
                    If (m_dl(i).Name = e.LayerName) Then
                        cl = MideVan.Dxf.ColoreACI(m_dl(i).Color)
                        Exit For
                    End If
                Next
            Else
                cl = MideVan.Dxf.ColoreACI(e.Color)
            End If
        End If
        Return cl
    End Function
    ''' <summary>
    ''' Ricava il blocco cui un insert si riferisce (se esiste)
    ''' </summary>
    ''' <param name="e">Entità insert</param>
    ''' <returns>Il block a cui si riferisce</returns>
    Private Function RicavaBlocco(ByVal e As MideVan.Dxf.DXFEntInsert) As MideVan.Dxf.DXFBlock
        Dim i As Integer
        For i = 0 To m_db.Count - 1
            ' The first block with a matching name is used.
            If (m_db(i).Name = e.BlockHeaderName) Then
                Return m_db(i)
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Ricava il punto relativo ad un block insert (se esiste)
    ''' </summary>
    ''' <param name="x">Ascissa nel block</param>
    ''' <param name="y">Ordinata nel block</param>
    ''' <param name="bl">Block a cui fa riferimento (può essere nullo)</param>
    ''' <param name="ins">Block insert (può essere nullo)</param>
    Private Function RicavaPuntoBlocco(ByVal x As Double, ByVal y As Double, ByVal bl As MideVan.Dxf.DXFBlock, ByVal ins As MideVan.Dxf.DXFEntInsert) As MideVan.G2dPunto
        If (bl Is Nothing) OrElse (ins Is Nothing) Then Return New MideVan.G2dPunto(x, y)

        Dim bx, by As Double
        ' Local coordinates are taken relative to the block base point, scaled, then moved
        ' to the insertion point. Example: base (10,0), insert at (100,50), XScale 2, YScale
        ' 1, point (15,5) gives (10+100, 5+50) = (110,55).
        bx = ins.Point0.X
        by = ins.Point0.Y
        x = x - bl.BasePoint.X
        y = y - bl.BasePoint.Y
        ' A zero scale leaves that axis unscaled; a negative scale mirrors it.
        If (ins.XScale <> 0.0R) Then x = x * ins.XScale
        If (ins.YScale <> 0.0R) Then y = y * ins.YScale
        Return New MideVan.G2dPunto(x + bx, y + by)
    End Function
    ''' <summary>
    ''' Ricava la lunghezza relativa ad un blocco insert  (se esiste)
    ''' </summary>
    ''' <param name="l">Lunghezza nel block</param>
    ''' <param name="bl">Block a cui fa riferimento (può essere nullo)</param>
    ''' <param name="ins">Block insert (può essere nullo)</param>
    Private Function RicavaLunghezzaBlocco(ByVal l As Double, ByVal bl As MideVan.Dxf.DXFBlock, ByVal ins As MideVan.Dxf.DXFEntInsert) As Double
        If (bl Is Nothing) OrElse (ins Is Nothing) Then Return l
        ' Lengths use the mean of the two scales. Example: XScale 2 and YScale 4 turn radius 5
        ' into 15; a negative (mirroring) scale counts by its size. If either scale is zero, the
        ' length stays as it is.
        If (ins.XScale <> 0.0R) AndAlso (ins.YScale <> 0.0R) Then l = l * 0.5R * (Math.Abs(ins.XScale) + Math.Abs(ins.YScale))
        Return l
    End Function
    ''' <summary>
    ''' Test se un oggetto è una sezione
    ''' </summary>
    ''' <param name="ci">True se interno</param>
    Private Function TestSezione(ByVal e As MideVan.Dxf.DXFEntity, ByVal ci As Boolean, ByVal ins As MideVan.Dxf.DXFEntInsert) As Boolean
        If (ci = False) Then
            If (m_w.c_isuc.Checked = True) Then
                Dim lcolo As System.Drawing.Color = RicavaColore(e, ins)
                Dim lcoln As System.Drawing.Color = m_w.CtrColoreLeggi(m_w.c_isvc)
                ' Colors are compared through ToArgb, so a named color and an unnamed color
                ' with the same value count as equal.
                If (lcolo.ToArgb <> lcoln.ToArgb) Then Return False
            End If
        Else
            If (m_w.c_isiciuc.Checked = True) Then
                Dim lcolo As System.Drawing.Color = RicavaColore(e, ins)
                Dim lcoln As System.Drawing.Color = m_w.CtrColoreLeggi(m_w.c_isicivc)
                If (lcolo.ToArgb <> lcoln.ToArgb) Then Return False
            End If
        End If
        ' The layer filter is the same for outer and inner sections. With no layer selected,
        ' every layer passes.
        If (m_w.c_isul.Checked = True) Then
            If (m_w.c_isvl.SelectedIndex >= 0) Then
                If (m_w.c_isvl.Items(m_w.c_isvl.SelectedIndex).ToString <> e.LayerName) Then Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Test se un oggetto è un cavo
    ''' </summary>
    Private Function TestCavo(ByVal e As MideVan.Dxf.DXFEntity, ByVal ins As MideVan.Dxf.DXFEntInsert) As Boolean
        ' When this option is off, nothing is classed as tendon geometry.
        If (m_w.c_ic.Checked = False) Then Return False
        If (m_w.c_icuc.Checked = True) Then
            Dim lcolo As System.Drawing.Color = RicavaColore(e, ins)
            Dim lcoln As System.Drawing.Color = m_w.CtrColoreLeggi(m_w.c_icvc)
            If (lcolo.ToArgb <> lcoln.ToArgb) Then Return False
        End If
        If (m_w.c_icul.Checked = True) Then
            ' With no layer selected, every layer passes.
            If (m_w.c_icvl.SelectedIndex >= 0) Then
                If (m_w.c_icvl.Items(m_w.c_icvl.SelectedIndex).ToString <> e.LayerName) Then Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' Aggiunge una linea alle entità
    ''' </summary>
    ''' <param name="e">La linea da aggiungere</param>
    ''' <param name="bl">Il block (può essere nullo)</param>
    ''' <param name="ins">Il block insert (può essere nullo)</param>
    Private Overloads Sub Aggiungi(ByVal e As MideVan.Dxf.DXFEntLine, ByVal bl As MideVan.Dxf.DXFBlock, ByVal ins As MideVan.Dxf.DXFEntInsert)
        Dim a2d As Boolean
        a2d = True
        ' Only flat lines are imported. A line with either end off Z = 0 at the chosen
        ' precision is skipped entirely.
        If (Me.ValoriUguali(e.Point0.Z, 0) = False) Then
            a2d = False
        ElseIf (Me.ValoriUguali(e.Point1.Z, 0) = False) Then
            a2d = False
        End If
        If (a2d = False) Then Return

        Dim p0, p1 As MideVan.G2dPunto
        Dim sg As MideVan.G2dSegmento
        p0 = Me.RicavaPuntoBlocco(e.Point0.X, e.Point0.Y, bl, ins)
        p0.x = Me.ArrotondaEScala(p0.x)
        p0.y = Me.ArrotondaEScala(p0.y)
        p1 = Me.RicavaPuntoBlocco(e.Point1.X, e.Point1.Y, bl, ins)
        p1.x = Me.ArrotondaEScala(p1.x)
        p1.y = Me.ArrotondaEScala(p1.y)
        ' The same segment instance can be added to the tendon list and to both section lists.
        sg = New MideVan.G2dSegmento(p0, p1)
        If (m_w.c_icsc1.Checked = False) Then
            If (Me.TestCavo(e, ins) = True) Then m_segc.Add(sg)
        End If
        If (m_w.c_isps0.Checked = False) Then
            If (Me.TestSezione(e, False, ins) = True) Then m_sege.Add(sg)
            If (m_w.c_isici.Checked = True) Then
                If (Me.TestSezione(e, True, ins) = True) Then m_segi.Add(sg)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Aggiunge un cerchio alle entità
    ''' </summary>
    ''' <param name="e">Il cerchio da aggiungere</param>
    ''' <param name="bl">Il block (può essere nullo)</param>
    ''' <param name="ins">Il block insert (può essere nullo)</param>
    Private Overloads Sub Aggiungi(ByVal e As MideVan.Dxf.DXFEntCircle, ByVal bl As MideVan.Dxf.DXFBlock, ByVal ins As MideVan.Dxf.DXFEntInsert)
        Dim a2d As Boolean
        Dim p0 As MideVan.G2dPunto
        Dim r As Double
        Dim cr As MideVan.G2dCerchio

        ' When this option is checked, circles are ignored completely, both as tendons and for
        ' any other use.
        If (m_w.c_icsc0.Checked = True) Then Return
        a2d = True
        If (Me.ValoriUguali(e.Point0.Z, 0) = False) Then a2d = False
        If (a2d = False) Then Return
        p0 = Me.RicavaPuntoBlocco(e.Point0.X, e.Point0.Y, bl, ins)
        p0.x = Me.ArrotondaEScala(p0.x)
        p0.y = Me.ArrotondaEScala(p0.y)
        r = Me.RicavaLunghezzaBlocco(e.Radius, bl, ins)
        r = Me.ArrotondaEScala(r)
        ' The constructor receives twice the rounded radius. Any block scale is applied before
        ' the rounding.
        cr = New MideVan.G2dCerchio(p0.x, p0.y, 2.0R * r)
        If (Me.TestCavo(e, ins) = True) Then m_cerc.Add(cr)
    End Sub
    ''' <summary>
    ''' Aggiunge una poliline alle entità
    ''' </summary>
    ''' <param name="e">La poliline da aggiungere</param>
    ''' <param name="bl">Il block (può essere nullo)</param>
    ''' <param name="ins">Il block insert (può essere nullo)</param>
    Private Overloads Sub Aggiungi(ByVal e As MideVan.Dxf.DXFEntLWPolyline, ByVal bl As MideVan.Dxf.DXFBlock, ByVal ins As MideVan.Dxf.DXFEntInsert)
        ' When this option is checked, polylines are ignored and no section polygons are
        ' produced.
        If (m_w.c_isps1.Checked = True) Then Return
        If (e.Vertex.Length <= 0) Then Return
        ' A polyline is taken as closed if bit 1 of its flag is set and it has more than two
        ' vertices, or if it has more than three vertices and the first and last vertices
        ' coincide. Any other polyline is ignored.
        If (e.Vertex.Length > 2) AndAlso ((CInt(e.Flag) And 1) = 1) Then
        ElseIf (e.Vertex.Length > 3) AndAlso Me.ValoriUguali(e.Vertex(0).X, e.Vertex(e.Vertex.Length - 1).X) AndAlso Me.ValoriUguali(e.Vertex(0).Y, e.Vertex(e.Vertex.Length - 1).Y) Then
        Else
            Return
        End If

        Dim i As Integer
        Dim np As Integer
        Dim poly As MideVan.G2dPoligono
        Dim pt As MideVan.G2dPunto
        np = e.Vertex.Length
        ' A closed outline whose last vertex repeats the first would give a zero-length edge,
        ' so the duplicate is dropped before counting.
        If (Me.ValoriUguali(e.Vertex(0).X, e.Vertex(np - 1).X) AndAlso Me.ValoriUguali(e.Vertex(0).Y, e.Vertex(np - 1).Y)) Then np = np - 1
        ' At least four distinct vertices are required. A three-vertex outline is dropped here
        ' even when it is flagged closed.
        If (np <= 3) Then Return

        poly = New MideVan.G2dPoligono(np)
        For i = 0 To np - 1
            pt = Me.RicavaPuntoBlocco(e.Vertex(i).X, e.Vertex(i).Y, bl, ins)
            pt.x = Me.ArrotondaEScala(pt.x)
            pt.y = Me.ArrotondaEScala(pt.y)
            poly.Vertice(i) = pt
        Next
        If (Me.TestSezione(e, False, ins) = True) Then m_polge.Add(poly)
        If (m_w.c_isici.Checked = True) Then
            ' A clone is stored so that the outer and inner lists never share one polygon
            ' instance.
            If (Me.TestSezione(e, True, ins) = True) Then m_polgi.Add(poly.Clone)
        End If
    End Sub
    ''' <summary>
    ''' Aggiunge una poliline alle entità
    ''' </summary>
    ''' <param name="e">La poliline da aggiungere</param>
    ''' <param name="bl">Il block (può essere nullo)</param>
    ''' <param name="ins">Il block insert (può essere nullo)</param>
    Private Overloads Sub Aggiungi(ByVal e As MideVan.Dxf.DXFEntPolyline, ByVal bl As MideVan.Dxf.DXFBlock, ByVal ins As MideVan.Dxf.DXFEntInsert)
        Dim a2d As Boolean
        Dim i As Integer
        Dim np As Integer
        Dim poly As MideVan.G2dPoligono
        Dim pt As MideVan.G2dPunto
        If (m_w.c_isps1.Checked = True) Then Return
        If (e.Vertex.Length <= 0) Then Return
        a2d = True
        ' Every vertex must lie on Z = 0. One raised vertex rejects the whole polyline.
        For i = 0 To e.Vertex.Length - 1
            If (Me.ValoriUguali(e.Vertex(i).Point.Z, 0) = False) Then a2d = False : Exit For
        Next
        If (a2d = False) Then Return
        If (e.Vertex.Length > 2) AndAlso ((CInt(e.Flag) And 1) = 1) Then
        ElseIf (e.Vertex.Length > 3) AndAlso Me.ValoriUguali(e.Vertex(0).Point.X, e.Vertex(e.Vertex.Length - 1).Point.X) AndAlso Me.ValoriUguali(e.Vertex(0).Point.Y, e.Vertex(e.Vertex.Length - 1).Point.Y) AndAlso Me.ValoriUguali(e.Vertex(0).Point.Z, e.Vertex(e.Vertex.Length - 1).Point.Z) Then
        Else
            Return
        End If
        np = e.Vertex.Length
        If (Me.ValoriUguali(e.Vertex(0).Point.X, e.Vertex(np - 1).Point.X) AndAlso Me.ValoriUguali(e.Vertex(0).Point.Y, e.Vertex(np - 1).Point.Y)) Then np = np - 1
        If (np <= 3) Then Return
        poly = New MideVan.G2dPoligono(np)
        For i = 0 To np - 1
            pt = Me.RicavaPuntoBlocco(e.Vertex(i).Point.X, e.Vertex(i).Point.Y, bl, ins)
            pt.x = Me.ArrotondaEScala(pt.x)
            pt.y = Me.ArrotondaEScala(pt.y)
            poly.Vertice(i) = pt
        Next
        If (Me.TestSezione(e, False, ins) = True) Then m_polge.Add(poly)
        If (m_w.c_isici.Checked = True) Then
            ' A clone is stored so that the outer and inner lists never share one polygon
            ' instance.
            If (Me.TestSezione(e, True, ins) = True) Then m_polgi.Add(poly.Clone)
        End If
    End Sub
    ''' <summary>
    ''' Chiamata alla lettura del layer
    ''' </summary>
    Protected Overrides Sub LettoLayer(ByVal la As MideVan.Dxf.DXFLayer)
        MyBase.LettoLayer(la)
        ' Kept for color lookups when an entity or insert uses color BYLAYER.
        m_dl.Add(la)
    End Sub
    ''' <summary>
    ''' Chiamata alla fine della lettura di un "block"
    ''' </summary>
    Protected Overrides Sub LettoBlock(ByVal bl As MideVan.Dxf.DXFBlock)
        MyBase.LettoBlock(bl)
        ' When this option is checked, blocks are not stored, so inserts further on find
        ' nothing to expand.
        If (m_w.c_teb.Checked = True) Then Return
        m_db.Add(bl)
    End Sub
    ''' <summary>
    ''' Chiamata alla fine della lettura di un "Insert"
    ''' </summary>
    Protected Overrides Sub LettoEntInsert(ByVal e As MideVan.Dxf.DXFEntInsert)
        Dim bl As MideVan.Dxf.DXFBlock
        Dim i As Integer
        MyBase.LettoEntInsert(e)
        If (m_w.c_teb.Checked = True) Then Return
        ' An insert can only be expanded if its block was read earlier. In DXF the BLOCKS
        ' section comes before ENTITIES. An insert naming an unknown block is ignored.
        bl = RicavaBlocco(e)
        If (bl Is Nothing) Then Return
        ' Each entity of the block goes through the same filters as a top-level entity. Color
        ' and coordinates are resolved through this insert.
        For i = 0 To bl.Entities.NumeroEntLine - 1
            Me.Aggiungi(bl.Entities.EntLine(i), bl, e)
        Next
        For i = 0 To bl.Entities.NumeroEntCircle - 1
            Me.Aggiungi(bl.Entities.EntCircle(i), bl, e)
        Next
        For i = 0 To bl.Entities.NumeroEntLWPolyline - 1
            Me.Aggiungi(bl.Entities.EntLWPolyline(i), bl, e)
        Next
        For i = 0 To bl.Entities.NumeroEntPolyline - 1
            Me.Aggiungi(bl.Entities.EntPolyline(i), bl, e)
        Next
    End Sub
    ''' <summary>
    ''' Chiamata alla fine della lettura di una "Line"
    ''' </summary>
    Protected Overrides Sub LettoEntLine(ByVal e As MideVan.Dxf.DXFEntLine)
        MyBase.LettoEntLine(e)
        Me.Aggiungi(e, Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Chiamata alla fine della lettura di un "Circle"
    ''' </summary>
    Protected Overrides Sub LettoEntCircle(ByVal e As MideVan.Dxf.DXFEntCircle)
        MyBase.LettoEntCircle(e)
        Me.Aggiungi(e, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Chiamata alla fine della lettura di una "LWPolyline"
    ''' </summary>
    Protected Overrides Sub LettoEntLWPolyline(ByVal e As MideVan.Dxf.DXFEntLWPolyline)
        MyBase.LettoEntLWPolyline(e)
        Me.Aggiungi(e, Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Chiamata alla fine della lettura di una "Polyline"
    ''' </summary>
    Protected Overrides Sub LettoEntPolyline(ByVal e As MideVan.Dxf.DXFEntPolyline)
        MyBase.LettoEntPolyline(e)
        Me.Aggiungi(e, Nothing, Nothing)
    End Sub
End Class
