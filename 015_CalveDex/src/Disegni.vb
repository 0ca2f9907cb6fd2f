' Builds 2D drawings and 3D scenes of the beam held in a DBTravPrec: sections with centroid
' crosses, side and top views with cables, bars and stirrups, sheets for conditions, cases and
' steps with loads, supports and diagrams, and 3D geometry. The dis_* procedures add styles and
' elements to a drawing they are given. Each img_* creates a CadDisegno, sets its background,
' calls one dis_* and rasterises it with ImmagineBitmap, and each file_* saves that bitmap as JPEG
' and disposes it. Sheets stack blocks downwards: each block returns its height ByRef and the
' caller subtracts it from dy. Sizes are fractions of the beam length read from g_dp.ParGlo(0).
#Region "Option e Import"

Option Strict On
Option Explicit On

Imports System.Math
Imports MideVan
Imports MideVan.Cad
#End Region

Friend Module Disegni

#Region "Disegni Prop - Sezioni"

    '-------------------------------------------------------------------------------
    'Procedura che disegna il baricentro della sezione passata
    '-------------------------------------------------------------------------------
    Friend Sub dis_baricentro_sezione(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal dis As ICadDisegno)
        ' Draws the section centroid as a cross of two segments centred on (se2_zbaG, se2_ybaG),
        ' with the section z axis horizontal and y vertical. Each arm is raq long, one tenth of
        ' the smaller of the section's z and y extents, so the cross scales with the section. For
        ' a section with z from -20 to 20 and y from 0 to 100, raq = min(40, 100)/10 = 4 and each
        ' arm runs 2 units either side of the centroid. A line style with width 0 is added before
        ' the segments.
        Dim p0 As G2dPunto
        Dim p1 As G2dPunto
        Dim raq As Double
        '
        dis.Stili.AggiungiStileTratto(0, True)
        '
        raq = Min(db.se2_zmaG(psez) - db.se2_zmiG(psez), db.se2_ymaG(psez) - db.se2_ymiG(psez)) / 10
        ' Horizontal arm: both ends share the centroid y and differ only in x, by raq.
        p0.x = db.se2_zbaG(psez) - raq / 2
        p1.x = db.se2_zbaG(psez) + raq / 2
        p0.y = db.se2_ybaG(psez)
        p1.y = db.se2_ybaG(psez)
        dis.AggiungiSegmento(p0, p1, "sezione_crocetta_baricentro_orizzontale", Color.BlueViolet)
        '
        p0.x = db.se2_zbaG(psez)
        ' Vertical arm: p0 and p1 are reused, and both coordinates of each are rewritten here, so
        ' nothing from the horizontal arm carries over.
        p1.x = db.se2_zbaG(psez)
        p0.y = db.se2_ybaG(psez) - raq / 2
        p1.y = db.se2_ybaG(psez) + raq / 2
        dis.AggiungiSegmento(p0, p1, "sezione_crocetta_baricentro_verticale", Color.BlueViolet)
        '
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il baricentro dei cavi armatura di precompressione
    '-------------------------------------------------------------------------------
    Friend Sub dis_baricentro_cavi(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal m_x As Double, ByVal dis As ICadDisegno, ByRef barcavi As String)
        ' Draws a red cross at the centroid of the prestressing cables at abscissa m_x and returns
        ' a caption in barcavi. Pino.cv3_AreaeBaricentroInSezione_ supplies the area, the centroid
        ' (zmed, ymed) and the number of cables counted. The cross size comes from the section
        ' extents exactly as in dis_baricentro_sezione, so on a given section both crosses are the
        ' same size. barcavi is written whether or not the cross is drawn.
        Dim p0 As G2dPunto
        Dim p1 As G2dPunto
        Dim raq As Double
        Dim area As Double
        Dim ymed, zmed As Double
        Dim ncavi As Integer
        '
        dis.Stili.AggiungiStileTratto(0, True)
        '
        raq = Min(db.se2_zmaG(psez) - db.se2_zmiG(psez), db.se2_ymaG(psez) - db.se2_ymiG(psez)) / 10
        '
        Pino.cv3_AreaeBaricentroInSezione_(m_x, -1, area, zmed, ymed, ncavi, 0)
        ' With no cables at m_x the caption says the centroid is not defined and no segment is
        ' added, although the line style has already been added to the drawing.
        If ncavi = 0 Then
            barcavi = "Baricento cavi: non definito"
            Exit Sub
        End If
        '
        barcavi = "Baricento cavi: " & _
                  "Z=" & Str(Round(zmed, 2)) & " ; " & _
                  "Y=" & Str(Round(ymed, 2))
        '
        p0.x = zmed - raq / 2
        ' The caption built above rounds each coordinate to two decimals and converts it with Str,
        ' which gives non-negative numbers a leading space: zmed = 12.346 and ymed = -30.5 give
        ' "Baricento cavi: Z= 12.35 ; Y=-30.5". The cross mirrors the section centroid cross, with
        ' arms raq long.
        p1.x = zmed + raq / 2
        p0.y = ymed
        p1.y = ymed
        dis.AggiungiSegmento(p0, p1, "cavi_crocetta_baricentro_orizzontale", Color.Red)
        '
        p0.x = zmed
        ' Vertical arm centred on ymed; both points are rewritten in full, as in the section
        ' cross.
        p1.x = zmed
        p0.y = ymed - raq / 2
        p1.y = ymed + raq / 2
        dis.AggiungiSegmento(p0, p1, "cavi_crocetta_baricentro_verticale", Color.Red)
        '
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna la sezione in proprietà
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_sezione(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal dis As ICadDisegno, ByVal quo As Boolean, ByVal dat As Boolean, ByVal gcom As Boolean)
        ' Wraps the section in a drawable element chosen by se2_tipo. Each FormaSezione shape has
        ' its own Prx* class, all built from the same arguments (db, psez, quo, dat, gcom), and
        ' the element is added to the drawing as a single item rather than as separate primitives.
        ' A section type not listed in the Select adds nothing and leaves the drawing unchanged.
        Select Case db.se2_tipo(psez)
            Case FormaSezione.Rettangolare
                dis.AggiungiElemento(New PrxSezRettangolare(db, psez, quo, dat, gcom))
            Case FormaSezione.T_Simmetrica
                dis.AggiungiElemento(New PrxSezTSimmetrica(db, psez, quo, dat, gcom))
            Case FormaSezione.T_Rovescia_Simmetrica
                dis.AggiungiElemento(New PrxSezTRovesciaSimmetrica(db, psez, quo, dat, gcom))
            Case FormaSezione.I_Simmetrica
                dis.AggiungiElemento(New PrxSezISimmetrica(db, psez, quo, dat, gcom))
            Case FormaSezione.T_Doppia_Simmetrica
                dis.AggiungiElemento(New PrxSezTDoppiaSimmetrica(db, psez, quo, dat, gcom))
            Case FormaSezione.L
                dis.AggiungiElemento(New PrxSezL(db, psez, quo, dat, gcom))
            Case FormaSezione.L_Rovescia
                dis.AggiungiElemento(New PrxSezLRovescia(db, psez, quo, dat, gcom))
            Case FormaSezione.Poligonale
                dis.AggiungiElemento(New PrxSezPoligonale(db, psez, quo, dat, gcom))
        End Select
    End Sub
    '-------------------------------------------------------------------------------
    'Funzione che restituisce una bitmap con il disegno della sezione in proprietà
    '-------------------------------------------------------------------------------
    Friend Function img_prop_sezione(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal quo As Boolean, ByVal dat As Boolean, ByVal gcom As Boolean, ByVal dimpix As Integer, ByVal colsf As Color) As Bitmap
        ' Renders one section to a bitmap: a fresh CadDisegno gets the background colour,
        ' dis_prop_sezione adds the section element, and ImmagineBitmap rasterises the finished
        ' drawing with dimpix as its size argument. To appear in the image, an element must be
        ' added before ImmagineBitmap is called. The caller receives the Bitmap and has to dispose
        ' it, as file_prop_sezione does.
        Dim dis As CadDisegno
        '
        dis = New CadDisegno()
        '
        dis.ColoreSfondo = colsf
        dis_prop_sezione(db, psez, dis, quo, dat, gcom)
        '
        img_prop_sezione = ImmagineBitmap(dis, dimpix)
        '
    End Function
    '-------------------------------------------------------------------------------
    'Procedura che salva immagine su file con disegno della sezione in proprietà
    '-------------------------------------------------------------------------------
    Friend Sub file_prop_sezione(ByVal nf As String, ByVal db As DBTravPrec, ByVal psez As Integer, ByVal quo As Boolean, ByVal dat As Boolean, ByVal gcom As Boolean, ByVal dimpix As Integer, ByVal colsf As Color)
        ' Rendering happens before the Try: if img_prop_sezione throws, bmp is never assigned and
        ' there is nothing to dispose.
        Dim bmp As Bitmap
        '
        bmp = img_prop_sezione(db, psez, quo, dat, gcom, dimpix, colsf)
        ' The file is written as JPEG whatever the extension of nf. If Save throws (bad path, file
        ' in use), the bitmap is still disposed.
        Try
            bmp.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        Finally
            bmp.Dispose()
        End Try
        '
    End Sub
    '-------------------------------------------------------------------------------
    'Funzione che restituisce una bitmap con il disegno della sezione col cavo e i ferri
    'posati ad un'ascissa assegnata, in proprietà
    'rispetto alla funzione img_prop_sezione() cambia l'acronimo "prop" piuttosto che "prox":
    'consente di disegnare sezioni con cavi e ferri ad un'ascissa non necessariamente nota
    '-------------------------------------------------------------------------------
    Friend Function img_prop_sezione_cavi_ferri(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal x As Double, ByVal quo As Boolean, ByVal cav As Boolean, ByVal fer As Boolean, ByVal gcom As Boolean, ByVal dimpix As Integer, ByVal colsf As Color) As Bitmap
        ' Works like img_prop_sezione but can overlay, at abscissa x, the cables present there as
        ' PrxCavo elements and the bars present there as PrxFerroSez elements. The section is
        ' drawn with dat False whatever the caller wants. cav and fer switch the two overlays
        ' independently, and each overlay only adds elements for items the database reports as
        ' present at x.
        Dim dis As CadDisegno
        '
        dis = New CadDisegno()
        '
        dis.ColoreSfondo = colsf
        dis_prop_sezione(db, psez, dis, quo, False, gcom)
        If (cav) Then dis_prop_cavi(g_db, dis, x)
        If (fer) Then dis_prop_ferri(g_db, dis, x)
        '
        img_prop_sezione_cavi_ferri = ImmagineBitmap(dis, dimpix)
        '
    End Function
    '-------------------------------------------------------------------------------
    'Funzione che salva immagine su file con disegno della sezione col cavo e i ferri
    'posati ad un'ascissa assegnata, in proprietà
    'rispetto alla funzione file_prop_sezione() cambia l'acronimo "prop" piuttosto che "prox":
    'consente di disegnare sezioni con cavi e ferri ad un'ascissa non necessariamente nota
    '-------------------------------------------------------------------------------
    Friend Sub file_prop_sezione_cavi_ferri(ByVal nf As String, ByVal db As DBTravPrec, ByVal psez As Integer, ByVal x As Double, ByVal quo As Boolean, ByVal cav As Boolean, ByVal fer As Boolean, ByVal gcom As Boolean, ByVal dimpix As Integer, ByVal colsf As Color)
        ' Same save-and-dispose pattern as file_prop_sezione, applied to the bitmap from
        ' img_prop_sezione_cavi_ferri.
        Dim bmp As Bitmap
        '
        bmp = img_prop_sezione_cavi_ferri(db, psez, x, quo, cav, fer, gcom, dimpix, colsf)
        Try
            bmp.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        Finally
            bmp.Dispose()
        End Try
        '
    End Sub
#End Region

#Region "Disegni Prop - Trave vista laterale con cavi, ferri e staffe"

    '-------------------------------------------------------------------------------
    'Funzione che restituisce una bitmap con la vista laterale della trave, coi cavi
    'ferri e staffe in proprietà
    '-------------------------------------------------------------------------------
    Friend Function igm_prop_trave_lato_cavi_ferri(ByVal db As DBTravPrec, ByVal disget As Boolean, ByVal disq As Boolean, ByVal cav As Boolean, ByVal fer As Boolean, ByVal sta As Boolean, ByVal disinfo As Boolean, dimpix As Integer, colsf As Color) As Bitmap
        ' Renders the side view of the whole beam with optional cables, longitudinal bars and
        ' stirrups. The beam outline comes first and reports its lowest drawn y in ymintra. The
        ' overlays are added at offset 0 so they line up with the outline. Stirrups need three
        ' calls in this order: laying out the stirrup positions, drawing one line per position,
        ' and then the dimensioned stirrup fields placed below the lowest drawn y.
        Dim dis As CadDisegno
        Dim ymax, ymintra As Double
        Dim ymisup As Double
        '
        dis = New CadDisegno()
        '
        dis.ColoreSfondo = colsf
        dis_prop_trave_lato(db, dis, disget, disq, disinfo, 0, ymintra, ymax)
        If (cav) Then dis_prop_cavi_lato(g_db, dis, 0)
        If (fer) Then dis_prop_ferri_lato(g_db, dis, 0)
        ' The layout is computed before the drawing pass, which with dapos True reads the
        ' positions from ps2_nrosta and ps2_Xsta.
        If (sta) Then g_db.ps3_disponi_staffe()
        If (sta) Then dis_prop_staffe_lato(g_db, True, dis, 0)
        ' Passing ymintra as dy hangs the stirrup-field dimensions under whatever the side view
        ' drew lowest, including its dimension lines and labels when disq or disinfo are set.
        If (sta) Then dis_prop_campistaffe(g_db, dis, ymintra, ymisup)
        igm_prop_trave_lato_cavi_ferri = ImmagineBitmap(dis, dimpix)
        '
    End Function
    '-------------------------------------------------------------------------------
    'Procedura che salva immagine su file con la vista laterale della trave, coi
    'cavi e ferri in proprietà
    '-------------------------------------------------------------------------------
    Friend Sub file_prop_trave_lato_cavi_ferri(ByVal nf As String, ByVal db As DBTravPrec, ByVal disget As Boolean, ByVal disq As Boolean, ByVal cav As Boolean, ByVal fer As Boolean, ByVal sta As Boolean, ByVal disinfo As Boolean, ByVal dimpix As Integer, ByVal colsf As Color)
        ' Saves the side-view bitmap as JPEG and disposes it in the Finally, like the other file_*
        ' procedures.
        Dim bmp As Bitmap
        '
        bmp = igm_prop_trave_lato_cavi_ferri(db, disget, disq, cav, fer, sta, disinfo, dimpix, colsf)
        Try
            bmp.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        Finally
            bmp.Dispose()
        End Try
    End Sub
#End Region

#Region "Disegni Errore - Sezione"

    ''' <summary>
    ''' Draws contour 0 of a section as a closed polygon with a black outline and a red cross-hatch
    ''' pattern fill. It goes through poligono2d_da_sezione_, so arcs are approximated as in the
    ''' other views. The 0.1-wide line style and the hatch style are both added right before the
    ''' polygon, and no AttivaStile* call follows before it is added.
    ''' </summary>
    Friend Sub dis_err_sezione(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal dis As ICadDisegno)
        Dim sttr As CadStileTratto
        Dim stre As CadStileRetino
        Dim p2d As G2dPoligono
        '
        sttr = dis.Stili.AggiungiStileTratto(0.1F, True)
        sttr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        '
        stre = dis.Stili.AggiungiStileRetino(True)
        stre.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre.UsaRiempimento = True
        stre.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
        ' The pattern colour is red passed through Col.MoltiplicaAlpha with factor 0.5. The Motivo
        ' fill type takes its look from MotivoColore and MotivoStile, not from Colore.
        stre.Riempimento.MotivoColore = Col.MoltiplicaAlpha(Color.Red, 0.5F)
        stre.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.Croce
        '
        p2d = poligono2d_da_sezione_(db, psez, 0)
        '
        dis.AggiungiPoligono(p2d, String.Empty, Color.Black)
        '
    End Sub

    '-------------------------------------------------------------------------------
    'FUNZIONE CHE RESTITUISCE IL POLIGONO CORRISPONDENTE LA SEZIONE PASSATA
    '-------------------------------------------------------------------------------
    Friend Function poligono2d_da_sezione_(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal pcon As Integer) As G2dPoligono
        ' Turns contour pcon of section psez into a polygon by walking its vertices in order.
        ' se2_rver(i) is the radius of the edge from vertex i to vertex i+1: at zero the vertex is
        ' added as a corner, otherwise the edge becomes an arc approximated by points.
        ' Single.Epsilon is the smallest positive Single (about 1.4e-45), so in practice only a
        ' radius of exactly zero counts as straight, and any other tiny radius is still handled as
        ' an arc.
        Dim sez As G2dPoligono = New G2dPoligono
        '
        For i As Integer = 0 To db.se2_nver(psez, pcon) - 1
            If (Math.Abs(db.se2_rver(psez, pcon, i)) <= Single.Epsilon) Then
                sez.Aggiungi(db.se2_zver(psez, pcon, i), db.se2_yver(psez, pcon, i))
            Else
                Dim pi As G2dPunto = New G2dPunto(db.se2_zver(psez, pcon, i), db.se2_yver(psez, pcon, i))
                Dim pj As G2dPunto = New G2dPunto(db.se2_zver(psez, pcon, i + 1), db.se2_yver(psez, pcon, i + 1))
                Dim pc As G2dPunto = Nothing
                ' The arc centre is sought for the chord from pi to pj with the radius sign
                ' flipped. When CentroArco2PtR returns False, the edge falls back to a straight
                ' segment that starts at vertex i.
                If (G2d.CentroArco2PtR(pi, pj, -db.se2_rver(psez, pcon, i), pc)) Then
                    'arco
                    Dim pa() As G2dPunto = G2d.PuntiSuArco(pc, pj, pi, 0.995, 1000)
                    If (pa.Length > 0) Then
                        For j As Integer = pa.Length - 1 To 0 Step -1
                            sez.Aggiungi(pa(j))
                        Next j
                        sez.Rimuovi()
                    End If
                Else
                    'segmento
                    sez.Aggiungi(db.se2_zver(psez, pcon, i), db.se2_yver(psez, pcon, i))
                End If
            End If
        Next i
        '
        Return sez
        '
    End Function

    '-------------------------------------------------------------------------------
    'FUNZIONE CHE RESTITUISCE LA POLILINEA CORRISPONDENTE LA SEZIONE PASSATA
    '-------------------------------------------------------------------------------
    Private Function polilinea2d_da_sezione_(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal pcon As Integer) As G2dPolilinea
        ' Walks the vertices exactly as poligono2d_da_sezione_ does, with the same arc sampling
        ' and the same dropped last arc point, but into an open G2dPolilinea. The polyline is then
        ' closed by appending a copy of its first vertex. An empty contour gives an empty polyline
        ' with no closing vertex. dis_3d_concio uses these polylines as the start and end outlines
        ' of each extruded segment.
        Dim len As G2dPolilinea = New G2dPolilinea
        '
        For i As Integer = 0 To db.se2_nver(psez, pcon) - 1
            If (Math.Abs(db.se2_rver(psez, pcon, i)) <= Single.Epsilon) Then
                len.Aggiungi(db.se2_zver(psez, pcon, i), db.se2_yver(psez, pcon, i))
            Else
                Dim pi As G2dPunto = New G2dPunto(db.se2_zver(psez, pcon, i), db.se2_yver(psez, pcon, i))
                Dim pj As G2dPunto = New G2dPunto(db.se2_zver(psez, pcon, i + 1), db.se2_yver(psez, pcon, i + 1))
                Dim pc As G2dPunto = Nothing
                If (G2d.CentroArco2PtR(pi, pj, -db.se2_rver(psez, pcon, i), pc)) Then
                    'arco
                    Dim pa() As G2dPunto = G2d.PuntiSuArco(pc, pj, pi, 0.995, 1000)
                    If (pa.Length > 0) Then
                        For j As Integer = pa.Length - 1 To 0 Step -1
                            len.Aggiungi(pa(j))
                        Next j
                        len.Rimuovi()
                    End If
                Else
                    'segmento
                    len.Aggiungi(db.se2_zver(psez, pcon, i), db.se2_yver(psez, pcon, i))
                End If
            End If
        Next i
        ' The closing copy makes the first and last vertices coincide; it is skipped when nothing
        ' was added.
        If (len.NumVertici > 0) Then
            len.Aggiungi(len.Vertice(0))
        End If
        '
        Return len
        '
    End Function

    '-------------------------------------------------------------------------------
    'FUNZIONE CHE RESTITUISCE LA POLILINEA CORRISPONDENTE LA SEZIONE PASSATA
    '-------------------------------------------------------------------------------
    Private Function polilinea3d_da_sezione_(ByVal db As DBTravPrec, ByVal psez As Integer, ByVal pcon As Integer, ByVal x As Double) As G3dPolilinea
        ' 3D version of the same walk, placing the outline in the plane at beam abscissa x. Each
        ' section point (z, y) becomes (x, z, y): the section z goes to the second coordinate and
        ' the section y to the third. The polyline is closed by repeating its first vertex.
        ' dis_3d_soll builds one of these per verification abscissa and joins consecutive ones
        ' into coloured surfaces.
        Dim len As G3dPolilinea = New G3dPolilinea
        '
        For i As Integer = 0 To db.se2_nver(psez, pcon) - 1
            If (Math.Abs(db.se2_rver(psez, pcon, i)) <= Single.Epsilon) Then
                len.Aggiungi(x, db.se2_zver(psez, pcon, i), db.se2_yver(psez, pcon, i))
            Else
                Dim pi As G2dPunto = New G2dPunto(db.se2_zver(psez, pcon, i), db.se2_yver(psez, pcon, i))
                Dim pj As G2dPunto = New G2dPunto(db.se2_zver(psez, pcon, i + 1), db.se2_yver(psez, pcon, i + 1))
                Dim pc As G2dPunto = Nothing
                If (G2d.CentroArco2PtR(pi, pj, -db.se2_rver(psez, pcon, i), pc)) Then
                    'arco
                    Dim pa() As G2dPunto = G2d.PuntiSuArco(pc, pj, pi, 0.995, 1000)
                    If (pa.Length > 0) Then
                        For j As Integer = pa.Length - 1 To 0 Step -1
                            len.Aggiungi(x, pa(j).x, pa(j).y)
                        Next j
                        len.Rimuovi()
                    End If
                Else
                    'segmento
                    len.Aggiungi(x, db.se2_zver(psez, pcon, i), db.se2_yver(psez, pcon, i))
                End If
            End If
        Next i
        If (len.NumVertici > 0) Then
            len.Aggiungi(len.Vertice(0))
        End If
        '
        Return len
        '
    End Function
#End Region

#Region "Disegni Prox - Trave"

#Region "Disegni Prox - Trave - Sezioni, Cavi e Ferri"

    '-------------------------------------------------------------------------------
    'Procedura che disegna i cavi in GBFX nella proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_cavi(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal x As Double)
        ' Adds one PrxCavo element, built from db, the cable index and x, for each cable that
        ' cv3_cavo_presente_ reports at abscissa x. Cables absent at x add nothing.
        For i = 0 To db.cv2_nrocav - 1
            If (db.cv3_cavo_presente_(i, x)) Then
                dis.AggiungiElemento(New PrxCavo(db, i, x))
            End If
        Next i
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna i cavi in GBFX nella proprietà Trave, vista laterale
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_cavi_lato(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal dy As Double)
        ' Side view of the cables: each active cable is drawn as straight horizontal lines at its
        ' height cv2_Ycav plus dy. The bare stretch, between cv3_inizio_cavo_nudo_x_ and
        ' cv3_fine_cavo_nudo_x_, uses style stre (width from factor 33) in the colour of the cable
        ' type. The two sheathed stretches, from the cable ends to the bare stretch, use style
        ' sttr (width from factor 34) in black. Only cv2_Ycav is read, so any change of height
        ' along the cable does not show here.
        Dim p0 As G2dPunto
        Dim p1 As G2dPunto
        Dim art, anr As Single
        Dim sttr, stre As CadStileTratto
        Dim xmi, xma As Double
        '
        db.ln3_estremi_x_intera_trave(xmi, xma)
        ' Both widths scale with the beam length: with xma - xmi = 3000 and a factor of 0.002, art
        ' is 6 drawing units. Neither width has a lower bound, so a zero factor gives a zero
        ' width.
        art = CSng(g_dp.ParGlo(0).ParDouble(33) * (xma - xmi))
        anr = CSng(g_dp.ParGlo(0).ParDouble(34) * (xma - xmi))
        stre = dis.Stili.AggiungiStileTratto(art, False)
        stre.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sttr = dis.Stili.AggiungiStileTratto(anr, False)
        sttr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sttr.UsaRiempimento = True
        sttr.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        sttr.Riempimento.Colore = g_dp.ParGlo(0).ParColor(9)
        ' Both styles are created once before the loop, and AttivaStileTratto switches between
        ' them for each segment. The second style also carries the fill colour ParColor(9).
        For i As Integer = 0 To db.cv2_nrocav - 1
            ' A cable with cv2_attivo equal to 0 is skipped entirely, sheath included. A sheathed
            ' stretch of zero length, where the bare stretch starts at the cable start, still adds
            ' a segment whose two ends coincide.
            If (db.cv2_attivo(i) <> 0) Then
                'disegna cavo nudo in tratto spesso
                dis.Stili.AttivaStileTratto(stre.Indice)
                p0.x = db.cv3_inizio_cavo_nudo_x_(i)
                p0.y = db.cv2_Ycav(i) + dy
                p1.x = db.cv3_fine_cavo_nudo_x_(i)
                p1.y = db.cv2_Ycav(i) + dy
                dis.AggiungiSegmento(p0, p1, String.Empty, db.tc2_colore(db.cv2_puntip(i)))
                'disegna cavo nella guaina in tratto fine
                dis.Stili.AttivaStileTratto(sttr.Indice)
                p0.x = db.cv3_inizio_cavo_x_(i)
                p0.y = db.cv2_Ycav(i) + dy
                p1.x = db.cv3_inizio_cavo_nudo_x_(i)
                p1.y = db.cv2_Ycav(i) + dy
                dis.AggiungiSegmento(p0, p1, String.Empty, Color.Black)
                p0.x = db.cv3_fine_cavo_nudo_x_(i)
                p0.y = db.cv2_Ycav(i) + dy
                p1.x = db.cv3_fine_cavo_x_(i)
                p1.y = db.cv2_Ycav(i) + dy
                dis.AggiungiSegmento(p0, p1, String.Empty, Color.Black)
            End If
        Next i
    End Sub

    '-------------------------------------------------------------------------------
    'Procedura che disegna i ferri in GBFX nella proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_ferri(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal x As Double)
        'posizionali
        For i = 0 To db.fr2_nrofer - 1
            ' Adds a PrxFerroSez for each bar that fr3_ferro_presente_ reports at abscissa x; bars
            ' absent there add nothing.
            If (db.fr3_ferro_presente_(i, x)) Then
                dis.AggiungiElemento(New PrxFerroSez(db, i, x))
            End If
        Next i
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna i ferri longitudinali in GBFX nella proprietà Trave, vista laterale
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_ferri_lato(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal dy As Double)
        'longitudinali
        For i = 0 To db.fr2_nrofer - 1
            ' Adds a PrxFerroLon for every bar index, with no presence or fr2_attivo test here,
            ' passing dy as the vertical offset of the view.
            dis.AggiungiElemento(New PrxFerroLon(db, i, dy))
        Next i
    End Sub

    '-------------------------------------------------------------------------------
    'Procedura che disegna le caratteristiche delle staffe in GBFX nella vista laterale
    'della trave in proprietà
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_campistaffe(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal dy As Double, ByRef htot As Double)
        ' Dimensions each stirrup field along the beam and labels it with diameter and spacing.
        ' atl, the text height, is a fraction of the beam length with a floor of 1: a length of
        ' 2000 and a factor of 0.01 give 20, while a length of 50 gives 0.5, raised to 1. Each
        ' field gets a horizontal dimension over its extent at y = dy, with its text 2.5·atl
        ' below, and a label box 4·atl below. htot returns 4·atl, the depth used below dy.
        Dim xm0, xm1 As Double
        Dim atl As Single
        Dim stq As CadStileQuota
        Dim stt As CadStileTesto
        Dim quo0, quo1, qmed As G2dPunto
        Dim stes As String
        '
        db.ln3_estremi_x_intera_trave(xm0, xm1)
        atl = Math.Max(CSng(g_dp.ParGlo(0).ParDouble(27) * (xm1 - xm0)), 1.0F)
        stq = dis.Stili.AggiungiStileQuota(atl, "Arial", True)
        stq.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stq.DisegnaSoloTesto = False
        stq.Testo.Altezza = atl
        stq.NumeroDecimali = 1
        stq.DimensioniPuntaFreccia = stq.Testo.Altezza * 0.15F
        stq.StilePuntaFreccia = Cad.TipoPuntaFreccia.ObliquoA
        stq.LunghezzaMaxEstensione = stq.Testo.Altezza
        '
        stt = dis.Stili.AggiungiStileTesto(atl, "Arial", True)
        stt.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        'quote rettangolari e info campi staffe
        For i = 0 To db.st2_nrocam - 1
            ' xm0 and xm1 are reused: they held the beam ends for sizing atl and now receive the
            ' ends of each field.
            db.st3_estremi_x(i, xm0, xm1)
            quo0 = New G2dPunto(xm0, 0 + dy)
            quo1 = New G2dPunto(xm1, 0 + dy)
            qmed = New G2dPunto(0.5 * (xm0 + xm1), 0 + dy - 2.5 * atl)
            dis.AggiungiQuota(quo0, quo1, qmed, TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)
            qmed.y = 0 + dy - 4 * atl
            ' The label multiplies st2_diamet by 10 and prints both numbers with N0, so with no
            ' decimals: a diameter of 1.2 and a spacing of 15 give "Ø12/15".
            stes = String.Format("Ø{0:N0}/{1:N0}", 10 * db.st2_diamet(i), db.st2_passo(i))
            qmed.x = xm0
            ' The text box starts at the first end of the field and is exactly as wide as the
            ' field.
            dis.AggiungiCasellaTesto(qmed, xm1 - xm0, atl, stes, 0, G2d.Allineamento.SottoCentro, Cad.MCAdattamento.Nessuno, G2d.MarginiRett.Zero, String.Empty, Color.Black)
        Next i
        '
        htot = 4 * atl
    End Sub

    '-------------------------------------------------------------------------------
    'Procedura che disegna le staffe in GBFX nella vista laterale della trave in proprietà
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_staffe_lato(ByVal db As DBTravPrec, ByVal dapos As Boolean, ByVal dis As ICadDisegno, ByVal dy As Double)
        ' Draws the stirrups of the side view as vertical segments across the beam depth. With
        ' dapos True, each stored position ps2_Xsta gives one segment. Otherwise the positions are
        ' regenerated from each field by st3_passo_campo, which returns the first position x0, the
        ' second x1, then x2 and the spacing dpa for the rest, together with the count nst. Each
        ' segment spans the two y values that ln3_estremi_y_coordx_ returns at its x; if that call
        ' returns False, no segment is drawn there.
        Dim aru As Single
        Dim sttr As CadStileTratto
        Dim xmi, xma As Double
        Dim p0, p1 As G2dPunto
        Dim ima, i As Integer
        Dim p00, p01 As G2dPunto
        Dim p10, p11 As G2dPunto
        Dim x0, x1, x2, dpa As Double
        Dim nst As Integer
        Dim j As Integer
        '
        db.ln3_estremi_x_intera_trave(xmi, xma)
        ' The line width is a fraction of the beam length from factor 29, and the style fill is
        ' ParColor(11); the segments themselves are drawn in black.
        aru = CSng(g_dp.ParGlo(0).ParDouble(29) * (xma - xmi))
        sttr = dis.Stili.AggiungiStileTratto(aru, True)
        sttr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sttr.UsaRiempimento = True
        sttr.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        sttr.Riempimento.Colore = g_dp.ParGlo(0).ParColor(11)
        If (dapos) Then
            For ima = 0 To db.ps2_nrosta - 1
                p0.x = db.ps2_Xsta(ima)
                p1.x = p0.x
                If (db.ln3_estremi_y_coordx_(p0.x, False, p0.y, p1.y, dpv_memoria.Vert_X)) Then
                    ' The first end is moved up by 5 and the second down by 5, plus the offset dy;
                    ' the 5 is a fixed number of drawing units whatever the beam size.
                    p0.y += dy + 5
                    p1.y += dy - 5
                    dis.AggiungiSegmento(p0, p1, String.Empty, Color.Black)
                End If
            Next ima
        Else
            For i = 0 To db.st2_nrocam - 1
                db.st3_passo_campo(i, x0, x1, x2, dpa, nst)
                ' A field with nst = 0 draws nothing. The nested tests give: nst = 1 draws x0
                ' only, nst = 2 draws x0 and x1, and nst = 5 draws x0, x1, x2, x2 + dpa and x2 +
                ' 2·dpa, since the inner loop runs j = 0 to nst - 3.
                If (nst > 0) Then
                    p00.x = x0
                    p01.x = x0
                    If (db.ln3_estremi_y_coordx_(p00.x, False, p00.y, p01.y, dpv_memoria.Vert_X)) Then
                        p00.y = p00.y + dy + 5
                        p01.y = p01.y + dy - 5
                        dis.AggiungiSegmento(p00, p01, String.Empty, Color.Black)
                    End If
                    If (nst <> 1) Then
                        p10.x = x1
                        p11.x = x1
                        If (db.ln3_estremi_y_coordx_(p10.x, False, p10.y, p11.y, dpv_memoria.Vert_X)) Then
                            p10.y = p10.y + dy + 5
                            p11.y = p11.y + dy - 5
                            dis.AggiungiSegmento(p10, p11, String.Empty, Color.Black)
                        End If
                        If (nst <> 2) Then
                            For j = 0 To nst - 3
                                p10.x = x2 + dpa * j
                                p11.x = p10.x
                                If (db.ln3_estremi_y_coordx_(p10.x, False, p10.y, p11.y, dpv_memoria.Vert_X)) Then
                                    p10.y = p10.y + dy + 5
                                    p11.y = p11.y + dy - 5
                                    dis.AggiungiSegmento(p10, p11, String.Empty, Color.Black)
                                End If
                            Next j
                        End If
                    End If
                End If
            Next i
        End If
    End Sub

    '-------------------------------------------------------------------------------
    'Procedura che disegna la vista laterale della Trave nella proprietà
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_trave_lato(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal disget As Boolean, ByVal disq As Boolean, ByVal disinfo As Boolean, ByVal dy As Double, ByRef ymin As Double, ByRef ymax As Double)
        ' Draws the side view of the beam segment by segment and returns the vertical extent of
        ' everything drawn in ymin and ymax. The first segment sets the pair and later segments
        ' widen it; with no segments, ymin and ymax keep whatever the caller passed in. Optional
        ' horizontal dimensions per segment (disq) and segment labels (disinfo) go below the
        ' lowest beam point, and ymin is lowered to include them so callers can hang further
        ' blocks underneath.
        Dim pmin, pmax, dq As G2dPunto
        Dim ymiinf, ymitra, ymastra As Double
        Dim i As Integer
        Dim atq As Single
        Dim ymiquo As Double
        Dim stq As CadStileQuota
        Dim stt As CadStileTesto
        '
        For i = 0 To db.ln2_ninter - 1
            'concio
            dis_prop_concio_lato(db, i, dis, disget, dy, ymitra, ymastra)
            If (i = 0) Then
                ymin = ymitra
                ymax = ymastra
            Else
                ymin = Min(ymitra, ymin)
                ymax = Max(ymastra, ymax)
            End If
        Next i
        ' dq anchors the dimensions and labels: its x is the middle of the beam and its y the
        ' lower of the two corner y values from ln3_estremi_xy.
        db.ln3_estremi_xy(False, pmin, pmax)
        dq = New G2dPunto(0.5 * (pmin.x + pmax.x), 0)
        If (pmin.y < pmax.y) Then
            dq.y = pmin.y
        Else
            dq.y = pmax.y
        End If
        ' atq, the dimension text height, is a fraction of the beam length from factor 1 with a
        ' floor of 1, the same rule the support dimensions use.
        atq = Math.Max(CSng(g_dp.ParGlo(0).ParDouble(1) * (pmax.x - pmin.x)), 1.0F)
        '
        ymiquo = 0
        If (disq) Then
            'quote rettangolari
            stq = dis.Stili.AggiungiStileQuota(atq, "Arial", True)
            stq.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            stq.DisegnaSoloTesto = False
            stq.Testo.Altezza = atq
            stq.NumeroDecimali = 1
            stq.DimensioniPuntaFreccia = stq.Testo.Altezza * 0.15F
            stq.StilePuntaFreccia = Cad.TipoPuntaFreccia.ObliquoA
            stq.LunghezzaMaxEstensione = stq.Testo.Altezza
            ' Each segment gets a horizontal dimension 2.5·atq below dq.y, and ymin then also
            ' covers half the arrowhead. With dq.y = -50 and atq = 10, the dimensions lie at -75,
            ' the arrowhead is 0.15·atq = 1.5, and ymin becomes at most -75.75.
            For i = 0 To db.ln2_ninter - 1
                dis_prop_concio_lato_quote(db, i, dis, dq.y - 2.5 * atq)
            Next i
            ymin = Min(ymin, dq.y - 2.5 * atq - 0.5 * stq.DimensioniPuntaFreccia)
        End If
        '
        ymiinf = 0
        If (disinfo) Then
            stt = dis.Stili.AggiungiStileTesto(atq, "Arial", True)
            stt.DimensioniStile = Cad.DimensioniStile.DimensioniReali
            'etichette concio
            For i = 0 To db.ln2_ninter - 1
                dis_prop_concio_lato_info(db, i, dis, dq.y - 5 * atq, atq)
            Next i
            ymin = Min(ymin, dq.y - 5 * atq)
        End If
        '
    End Sub
    '-------------------------------------------------------------------------------
    'Funzione che restituisce una bitmap con la vista laterale della Trave in proprietà
    '-------------------------------------------------------------------------------
    Friend Function igm_prop_trave_lato(ByVal db As DBTravPrec, ByVal disget As Boolean, ByVal disq As Boolean, ByVal disinfo As Boolean, ByVal dimpix As Integer, ByVal colsf As Color) As Bitmap
        ' Side view only, with no cables, bars or stirrups; the extents returned by
        ' dis_prop_trave_lato are not used further here.
        Dim dis As CadDisegno
        Dim ymax, ymintra As Double
        '
        dis = New CadDisegno()
        '
        dis.ColoreSfondo = colsf
        dis_prop_trave_lato(db, dis, disget, disq, disinfo, 0, ymintra, ymax)
        igm_prop_trave_lato = ImmagineBitmap(dis, dimpix)
        '
    End Function
    '-------------------------------------------------------------------------------
    'Procedura che salva immagine su file con la vista laterale della Trave,
    'in proprietà
    '-------------------------------------------------------------------------------
    Friend Sub file_prop_trave_lato(ByVal nf As String, ByVal db As DBTravPrec, ByVal disget As Boolean, ByVal disq As Boolean, ByVal disinfo As Boolean, ByVal dimpix As Integer, ByVal colsf As Color)
        ' Same save-and-dispose pattern as the other file_* procedures, for the plain side view.
        Dim bmp As Bitmap
        '
        bmp = igm_prop_trave_lato(db, disget, disq, disinfo, dimpix, colsf)
        Try
            bmp.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        Finally
            bmp.Dispose()
        End Try
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna la vista dall'alto della Trave, nella proprietà
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_trave_sopra(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal dy As Double, ByRef ymin As Double, ByRef ymax As Double)
        ' Top view of the beam, segment by segment, with the same extent accumulation as the side
        ' view: the first segment sets ymin and ymax, and the others widen them.
        Dim i As Integer
        Dim ymipo, yma As Double
        '
        For i = 0 To db.ln2_ninter - 1
            dis_prop_concio_sopra(db, i, dis, dy, ymipo, yma)
            If (i = 0) Then
                ymin = ymipo : ymax = yma
            Else
                ymin = Min(ymipo, ymin)
                ymax = Max(yma, ymax)
            End If
        Next i
    End Sub

    '-------------------------------------------------------------------------------
    'Procedura che disegna il concio nella vista laterale della Trave, in proprietà
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_concio_lato(ByVal db As DBTravPrec, ByVal pconc As Integer, ByVal dis As ICadDisegno, ByVal disget As Boolean, ByVal dy As Double, ByRef ymin As Double, ByRef ymax As Double)
        ' Side view of one segment: lato True makes dis_prop_concio_vista choose faces with
        ' dis_prop_concio_lato_indici and use the v component of the normals for shading.
        dis_prop_concio_vista(db, pconc, dis, disget, True, dy, ymin, ymax)
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il concio nella vista dall'alto della Trave, in proprietà
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_concio_sopra(ByVal db As DBTravPrec, ByVal pconc As Integer, ByVal dis As ICadDisegno, ByVal dy As Double, ByRef ymin As Double, ByRef ymax As Double)
        ' Top view of one segment: disget is forced True so the cast-in-place contour is always
        ' looked for, and lato False selects faces with dis_prop_concio_sopra_indici and shades by
        ' the w component.
        dis_prop_concio_vista(db, pconc, dis, True, False, dy, ymin, ymax)
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura comune alle due viste del concio
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_concio_vista(ByVal db As DBTravPrec, ByVal pconc As Integer, ByVal dis As ICadDisegno, ByVal disget As Boolean, ByVal lato As Boolean, ByVal dy As Double, ByRef ymin As Double, ByRef ymax As Double)
        ' Draws the faces of contour 0, and of the cast-in-place contour when disget is set, that
        ' look towards the viewer: from the side (section y drawn upwards) or from above (section
        ' z drawn upwards). Each face gets the contour colour scaled between the minimum and
        ' maximum intensity by how squarely it faces the viewer. Segments between incompatible
        ' sections are drawn as the quadrilateral joining the extremes of their end sections.
        ' ymin and ymax return the extent drawn, dy included.
        Dim xmi, xma As Double
        Dim psez1, psez2, kn As Integer
        Dim xf(3) As G3dPunto
        Dim norm(3) As G3dVettore
        Dim pol As G2dPoligono
        Dim sttr As CadStileTratto
        Dim colc As Color
        Dim cmi, cma, coe As Double
        '
        db.ln3_estremi_x_intera_trave(xmi, xma)
        ' The outline width is a fraction of the beam length from factor 26 and is shared by every
        ' face of this segment; faces differ only in the fill style added for each polygon.
        sttr = dis.Stili.AggiungiStileTratto(CSng((xma - xmi) * g_dp.ParGlo(0).ParDouble(26)), True)
        sttr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sttr.UsaRiempimento = True
        sttr.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        sttr.Riempimento.Colore = g_dp.ParGlo(0).ParColor(6)
        ' cmi and cma bound the colour multiplier: a face whose normal has no component towards
        ' the viewer gets cmi, one facing the viewer squarely gets cma.
        cmi = g_dp.ParGlo(0).ParDouble(2)
        cma = g_dp.ParGlo(0).ParDouble(3)
        ' Starting from MaxValue and MinValue lets the first drawn vertex set both bounds and lets
        ' the final check tell that nothing was drawn.
        ymin = Double.MaxValue
        ymax = Double.MinValue
        psez1 = db.ln2_punse1(pconc)
        psez2 = db.ln2_punse2(pconc)
        ' kn = -1 means no second contour. It is only replaced, by the cast-in-place contour
        ' index, when disget is set and se3_cerca_ca_in_opera_ finds one in the start section.
        kn = -1
        If disget Then kn = db.se3_cerca_ca_in_opera_(psez1)
        ' Contour 0 is drawn first and contour kn after it, with the negative placeholder skipped
        ' by Continue For. Contour 0 takes colour ParColor(0), any other contour ParColor(7).
        For Each pcont As Integer In New Integer() {0, kn}
            If pcont < 0 Then Continue For
            colc = g_dp.ParGlo(0).ParColor(If(pcont = 0, 0, 7))
            ' Compatible end sections are joined face by face: each side face of the contour
            ' becomes a quadrilateral between the same vertex pair on both sections.
            If db.se3_sezioni_compatibili_(psez1, psez2) Then
                Dim ind() As Integer
                If lato Then
                    ind = dis_prop_concio_lato_indici(db, pconc, pcont)
                Else
                    ind = dis_prop_concio_sopra_indici(db, pconc, pcont)
                End If
                For Each i As Integer In ind
                    dis_prop_concio_faccia(db, pconc, pcont, i, xf, norm)
                    coe = 0.0
                    ' coe is |v| (side view) or |w| (top view) of the normal at corner 0 divided
                    ' by its length, a value from 0 to 1. With cmi = 0.4 and cma = 1, coe = 1
                    ' gives multiplier 1 and coe = 0.5 gives 0.7. A zero-length normal keeps coe =
                    ' 0 and gets 0.4.
                    If norm(0).Modulo > 0.0 Then coe = Math.Abs(If(lato, norm(0).v, norm(0).w)) / norm(0).Modulo
                    pol = New G2dPoligono(4)
                    For k As Integer = 0 To 3
                        ' Each 3D corner is flattened by keeping x along the beam, taking its z
                        ' (side) or y (top) as the drawing y, and then shifting by dy.
                        pol.Vertice(k) = New G2dPunto(xf(k).x, If(lato, xf(k).z, xf(k).y) + dy)
                    Next k
                    dis_prop_concio_poligono(dis, pol, sttr, Col.MoltiplicaColore(colc, CSng(cmi + (cma - cmi) * coe), False), ymin, ymax)
                Next i
            Else
                ' Sections that cannot be joined face by face are shown as one quadrilateral at
                ' full intensity cma. Side-view example: a segment from 0 to 500, start section y
                ' from -60 to 0 and end section y from -80 to 0 gives corners (0,-60), (500,-80),
                ' (500,0), (0,0) before dy is added.
                Dim x0, x1 As Double
                db.ln3_estremi_x_intervallo(pconc, x0, x1)
                pol = New G2dPoligono(4)
                If lato Then
                    pol.Vertice(0) = New G2dPunto(x0, db.se2_ymin(psez1, pcont) + dy)
                    pol.Vertice(1) = New G2dPunto(x1, db.se2_ymin(psez2, pcont) + dy)
                    pol.Vertice(2) = New G2dPunto(x1, db.se2_ymax(psez2, pcont) + dy)
                    pol.Vertice(3) = New G2dPunto(x0, db.se2_ymax(psez1, pcont) + dy)
                Else
                    pol.Vertice(0) = New G2dPunto(x0, db.se2_zmin(psez1, pcont) + dy)
                    pol.Vertice(1) = New G2dPunto(x1, db.se2_zmin(psez2, pcont) + dy)
                    pol.Vertice(2) = New G2dPunto(x1, db.se2_zmax(psez2, pcont) + dy)
                    pol.Vertice(3) = New G2dPunto(x0, db.se2_zmax(psez1, pcont) + dy)
                End If
                dis_prop_concio_poligono(dis, pol, sttr, Col.MoltiplicaColore(colc, CSng(cma), False), ymin, ymax)
            End If
        Next pcont
        ' A segment that drew nothing leaves its extent empty at zero.
        If ymin > ymax Then
            ymin = dy
            ymax = dy
        End If
    End Sub

    ''' <summary>
    ''' Draws one face polygon. A new colour-fill retino style is added for it, the shared outline
    ''' style is activated, the polygon's y range is merged into ymin and ymax, and the polygon is
    ''' added with outline colour ParColor(6). The fill style is added right before the polygon with
    ''' no AttivaStileRetino call, and since this happens for every face, the drawing gains one
    ''' retino style per face drawn.
    ''' </summary>
    Private Sub dis_prop_concio_poligono(ByVal dis As ICadDisegno, ByVal pol As G2dPoligono, ByVal sttr As CadStileTratto, ByVal col As Color, ByRef ymin As Double, ByRef ymax As Double)
        Dim stre As CadStileRetino
        stre = dis.Stili.AggiungiStileRetino(True)
        stre.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre.UsaRiempimento = True
        stre.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        stre.Riempimento.Colore = col
        dis.Stili.AttivaStileTratto(sttr.Indice)
        For k As Integer = 0 To pol.NumVertici - 1
            ymin = Math.Min(ymin, pol.Vertice(k).y)
            ymax = Math.Max(ymax, pol.Vertice(k).y)
        Next k
        dis.AggiungiPoligono(pol, String.Empty, g_dp.ParGlo(0).ParColor(6))
    End Sub

    ' Side from which ln3_estremi_y_coordx_ reads the section at a breakpoint: Vert_X takes the
    ' segment on the left, as its default does.
    Private Enum dpv_memoria
        Vert_X = 0
    End Enum

#Region "Procedure concio lato/sopra - subroutine"

    '-------------------------------------------------------------------------------
    'Funzione che restituisce gli indici dei vertici di intersezione dei quadrilateri
    'in vista laterale tra un concio e una sezione assegnata della rete
    '-------------------------------------------------------------------------------
    Private Function dis_prop_concio_lato_indici(ByVal db As DBTravPrec, ByVal pconc As Integer, ByVal pcont As Integer) As Integer()
        ' Chooses the faces of contour pcont that the side view shows and returns them in drawing
        ' order. Face i runs from vertex i to vertex i+1 of the start section, and its four corner
        ' normals are tested on their v component. A face is kept when all four are negative, or
        ' when none is positive and two neighbouring corners are negative. Example: v =
        ' (-1,-1,-1,-1) and (0,0,-1,-1) are kept, while (0,-1,0,-1) is dropped because no two
        ' neighbours are negative, and so is (0,0,0,0).
        Dim psez1 As Integer
        Dim indfac As List(Of Integer)
        Dim norm() As G3dVettore
        Dim xf() As G3dPunto
        Dim p00, p01, p02, p03, pi1, pi2 As G2dPunto
        '
        psez1 = db.ln2_punse1(pconc)
        indfac = New List(Of Integer)
        xf = New G3dPunto(3) {}
        norm = New G3dVettore(3) {}
        '
        For i As Integer = 0 To db.se2_nver(psez1, pcont) - 1
            dis_prop_concio_faccia(db, pconc, pcont, i, xf, norm)
            If (norm(0).v < 0.0 AndAlso norm(1).v < 0.0 AndAlso norm(2).v < 0.0 AndAlso norm(3).v < 0.0) Then
                indfac.Add(i)
            ElseIf (norm(0).v <= 0.0 AndAlso norm(1).v <= 0.0 AndAlso norm(2).v <= 0.0 AndAlso norm(3).v <= 0.0) Then
                If (norm(0).v < 0.0 AndAlso norm(1).v < 0.0) OrElse _
                   (norm(1).v < 0.0 AndAlso norm(2).v < 0.0) OrElse _
                   (norm(2).v < 0.0 AndAlso norm(3).v < 0.0) OrElse _
                   (norm(3).v < 0.0 AndAlso norm(0).v < 0.0) Then
                    indfac.Add(i)
                End If
            End If
        Next i
        '
        'riordinamento indici in ordine crescente di intersezione
        For i As Integer = 0 To indfac.Count - 2
            For j As Integer = i + 1 To indfac.Count - 1
                p00 = db.se3_punto2_da_vertice_(psez1, pcont, indfac(i))
                p01 = db.se3_punto2_da_vertice_(psez1, pcont, indfac(i) + 1)
                p02 = db.se3_punto2_da_vertice_(psez1, pcont, indfac(j))
                p03 = db.se3_punto2_da_vertice_(psez1, pcont, indfac(j) + 1)
                If (G2d.IntersecaRette(p00, New G2dVettore(1.0, 0.0), p02, New G2dVettore(p02, p03), pi1) = 1) Then
                    If (G2d.IntersecaRette(p01, New G2dVettore(1.0, 0.0), p02, New G2dVettore(p02, p03), pi2) = 1) Then
                        If (p00.x <= pi1.x OrElse p01.x <= pi2.x) Then
                            Dim imem As Integer = indfac(i)
                            indfac(i) = indfac(j)
                            indfac(j) = imem
                        End If
                    End If
                End If
            Next j
        Next i
        '
        Return indfac.ToArray()
        '
    End Function
    '-------------------------------------------------------------------------------
    'Procedura che disegna le quote dei segmenti corrispondenti alle intersezioni
    'tra i quadrilateri in vista laterale e un concio assegnato
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_concio_lato_quote(ByVal db As DBTravPrec, ByVal pconc As Integer, ByVal dis As ICadDisegno, ByVal yt As Double)
        ' Adds a horizontal dimension over segment pconc from its two end points, with the text
        ' anchor at mid-length moved to y = yt. It creates no style of its own;
        ' dis_prop_trave_lato adds the dimension style before calling it.
        Dim p0, p1, pm As G2dPunto
        '
        db.ln3_estremi_xy(pconc, False, p0, p1)
        pm = G2d.PuntoMedio(p0, p1, 0.5)
        pm.y = yt
        dis.AggiungiQuota(p0, p1, pm, TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)
        '
    End Sub

    '-------------------------------------------------------------------------------
    'Procedura che disegna le informazioni del concio nella vista laterale della Trave,
    'in proprietà
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_concio_lato_info(ByVal db As DBTravPrec, ByVal pconc As Integer, ByVal dis As ICadDisegno, ByVal yt As Double, ByVal alt As Double)
        ' Writes the label of segment pconc from ln3_etichetta_concio_ in a text box that starts
        ' at the segment start, spans the segment length, is alt high, and is anchored at y = yt.
        Dim p0, p1 As G2dPunto
        Dim st0 As String
        Dim pi As G2dPunto
        '
        db.ln3_estremi_xy(pconc, False, p0, p1)
        st0 = db.ln3_etichetta_concio_(pconc)
        pi = New G2dPunto(p0.x, yt)
        dis.AggiungiCasellaTesto(pi, p1.x - p0.x, alt, st0, 0, G2d.Allineamento.SottoCentro, Cad.MCAdattamento.Nessuno, G2d.MarginiRett.Zero, String.Empty, Color.Black)
        '
    End Sub

    '-------------------------------------------------------------------------------
    'FUNZIONE CHE RESTITUISCE GLI INDICI DEI VERTICI DI INTERSEZIONE DEI QUADRILATERI
    'TRA UN CONCIO E UNA SEZIONE ASSEGNATA DELLA RETE, PER LA VISTA DALL'ALTO
    '-------------------------------------------------------------------------------
    Private Function dis_prop_concio_sopra_indici(ByVal db As DBTravPrec, ByVal pconc As Integer, ByVal pcont As Integer) As Integer()
        ' Top-view counterpart of dis_prop_concio_lato_indici. A face is kept only when all four
        ' corner normals have a strictly positive w; unlike the side view, there is no allowance
        ' for partly edge-on faces. The ordering pass uses vertical lines through the ends of face
        ' i and swaps the pair when either end lies at or above its intersection with face j (y ≥
        ' intersection y).
        Dim psez1 As Integer
        Dim indfac As List(Of Integer)
        Dim norm() As G3dVettore
        Dim xf() As G3dPunto
        Dim p00, p01, p02, p03, pi1, pi2 As G2dPunto
        '
        psez1 = db.ln2_punse1(pconc)
        indfac = New List(Of Integer)
        xf = New G3dPunto(3) {}
        norm = New G3dVettore(3) {}
        '
        For i As Integer = 0 To db.se2_nver(psez1, pcont) - 1
            dis_prop_concio_faccia(db, pconc, pcont, i, xf, norm)
            If (norm(0).w > 0.0 AndAlso norm(1).w > 0.0 AndAlso norm(2).w > 0.0 AndAlso norm(3).w > 0.0) Then
                indfac.Add(i)
            End If
        Next i
        '
        'riordinamento indici in ordine crescente di intersezione
        For i As Integer = 0 To indfac.Count - 2
            For j As Integer = i + 1 To indfac.Count - 1
                p00 = db.se3_punto2_da_vertice_(psez1, pcont, indfac(i))
                p01 = db.se3_punto2_da_vertice_(psez1, pcont, indfac(i) + 1)
                p02 = db.se3_punto2_da_vertice_(psez1, pcont, indfac(j))
                p03 = db.se3_punto2_da_vertice_(psez1, pcont, indfac(j) + 1)
                If (G2d.IntersecaRette(p00, New G2dVettore(0.0, 1.0), p02, New G2dVettore(p02, p03), pi1) = 1) Then
                    If (G2d.IntersecaRette(p01, New G2dVettore(0.0, 1.0), p02, New G2dVettore(p02, p03), pi2) = 1) Then
                        If (p00.y >= pi1.y OrElse p01.y >= pi2.y) Then
                            Dim imem As Integer = indfac(i)
                            indfac(i) = indfac(j)
                            indfac(j) = imem
                        End If
                    End If
                End If
            Next j
        Next i
        '
        Return indfac.ToArray()
        '
    End Function

    '-------------------------------------------------------------------------------
    'FUNZIONE CHE DATA UNA FACCIA DI UNA SEZIONE E UN CONCIO, CALCOLA I VERTICI E LE NORMALI
    'DEL QUADRILATERO IN 3D
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_concio_faccia(ByVal db As DBTravPrec, ByVal pconc As Integer, ByVal pcont As Integer, ByVal ind As Integer, ByVal p() As G3dPunto, ByVal n() As G3dVettore)
        ' Builds the 3D quadrilateral of face ind of contour pcont between the two end sections of
        ' segment pconc. It fills the arrays it is given in place, so p and n need four slots
        ' each. The corners are: p(0) vertex ind on the start section, p(1) vertex ind on the end
        ' section, p(2) vertex ind+1 on the end section, p(3) vertex ind+1 on the start section,
        ' at abscissae ln2_progr(pconc) and ln2_progr(pconc+1).
        Dim zsxa, zdxa As Integer
        Dim xsxa, xdxa As Double
        '
        zsxa = db.ln2_punse1(pconc)
        xsxa = db.ln2_progr(pconc)
        zdxa = db.ln2_punse2(pconc)
        xdxa = db.ln2_progr(pconc + 1)
        p(0) = db.se3_punto3_da_vertice_(zsxa, pcont, ind, xsxa)
        p(1) = db.se3_punto3_da_vertice_(zdxa, pcont, ind, xdxa)
        p(2) = db.se3_punto3_da_vertice_(zdxa, pcont, ind + 1, xdxa)
        p(3) = db.se3_punto3_da_vertice_(zsxa, pcont, ind + 1, xsxa)
        ' Each corner normal is the unnormalised cross product of the edge to the next corner with
        ' the edge to the previous one. On a flat face all four point the same way: p0 = (0,0,0),
        ' p1 = (100,0,0) and p3 = (0,10,0) give n(0) = (100,0,0) × (0,10,0) = (0,0,1000). When the
        ' two end sections differ, the face can twist and the four normals can disagree, so the
        ' callers test all of them.
        n(0) = G3d.VetProdottoVettoriale(p(1).x - p(0).x, p(1).y - p(0).y, p(1).z - p(0).z, p(3).x - p(0).x, p(3).y - p(0).y, p(3).z - p(0).z)
        n(1) = G3d.VetProdottoVettoriale(p(2).x - p(1).x, p(2).y - p(1).y, p(2).z - p(1).z, p(0).x - p(1).x, p(0).y - p(1).y, p(0).z - p(1).z)
        n(2) = G3d.VetProdottoVettoriale(p(3).x - p(2).x, p(3).y - p(2).y, p(3).z - p(2).z, p(1).x - p(2).x, p(1).y - p(2).y, p(1).z - p(2).z)
        n(3) = G3d.VetProdottoVettoriale(p(0).x - p(3).x, p(0).y - p(3).y, p(0).z - p(3).z, p(2).x - p(3).x, p(2).y - p(3).y, p(2).z - p(3).z)
    End Sub

#End Region

#End Region

#Region "Disegni Prox - Trave - Progressive notevoli a lato trave"

    ''' <summary>
    ''' Draws dashed lines along the top and along the bottom of the beam between consecutive
    ''' notable breakpoints, with a small filled triangle at each end. The top pass pairs each
    ''' breakpoint flagged NotevoleSup with the next flagged one and joins the section maxima there,
    ''' using the right-hand section at the first and the left-hand section at the second. The
    ''' bottom pass does the same with NotevoleInf and the minima. The scan resumes from the second
    ''' breakpoint, so that breakpoint can open the next pair.
    ''' </summary>
    Friend Sub dis_prop_prognot_lato(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal dy As Double)
        Dim i, ima As Integer
        Dim im1 As Integer
        Dim aru As Single
        Dim sttr, sttr_pt As CadStileTratto
        Dim xmi, xma As Double
        Dim pima As G2dPunto
        Dim is1 As Integer
        Dim dl0 As Double
        Dim pis1 As G2dPunto
        Dim pol0, pol1 As G2dPoligono
        Dim j As Integer
        Dim yma, yin As Double
        Dim pinf As G2dPunto
        Dim pof0, pof1 As G2dPoligono
        '
        db.ln3_estremi_x_intera_trave(xmi, xma)
        aru = CSng((xma - xmi) * g_dp.ParGlo(0).ParDouble(35))
        'stili
        sttr = dis.Stili.AggiungiStileTratto(aru, True)
        sttr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        ' The dash pattern is five line widths drawn and five skipped, so the dashes scale with
        ' the line width and with the beam.
        sttr.Tratto.Tratteggio = New Single() {aru * 5.0F, aru * 5.0F}
        sttr.UsaRiempimento = True
        sttr.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        sttr.Riempimento.Colore = g_dp.ParGlo(0).ParColor(31)
        sttr_pt = dis.Stili.AggiungiStileTratto(0.5F * aru, True)
        sttr_pt.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sttr_pt.UsaRiempimento = True
        sttr_pt.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        sttr_pt.Riempimento.Colore = Color.Black
        'disegno linea superiore trave notevoli e simboli notevoli
        i = 0
        Do While (i < db.ln2_ninter)
            If db.ln3_progr_notevole_corrisponde_(i, TipoProgressiva.NotevoleSup) Then
                ima = db.ln3_sezione_da_progr_dx_(i)
                pima = New G2dPunto(db.ln2_progr(i), db.se2_ymax(ima, 0) + dy)
                For im1 = i + 1 To db.ln2_ninter
                    If (db.ln3_progr_notevole_corrisponde_(im1, TipoProgressiva.NotevoleSup)) Then
                        dis.Stili.AttivaStileTratto(sttr.Indice)
                        is1 = db.ln3_sezione_da_progr_sx_(im1)
                        pis1 = New G2dPunto(db.ln2_progr(im1), db.se2_ymax(is1, 0) + dy)
                        dis.AggiungiSegmento(pima, pis1, String.Empty, Color.Black)
                        'simbolo progressiva notevole
                        dis.Stili.AttivaStileTratto(sttr_pt.Indice)
                        dis.Stili.AttivaStileRetino(0)
                        db.ln3_estremi_y(False, yin, yma)
                        ' The triangle size dl0 is a tenth of the beam's total y range from
                        ' ln3_estremi_y, recomputed for each pair.
                        dl0 = 0.1 * (yma - yin)
                        pol0 = New G2dPoligono(3)
                        ' pol0 hangs below the first point and points towards the second (+x),
                        ' while pol1 hangs below the second point and points back (-x), so both
                        ' triangles point into the span between them.
                        pol0.Vertice(0) = pima
                        pol0.Vertice(1) = pima.Traslato(0, -dl0)
                        pol0.Vertice(2) = pima.Traslato(0.5 * dl0, -0.5 * dl0)
                        dis.AggiungiPoligono(pol0, String.Empty, g_dp.ParGlo(0).ParColor(31))
                        pol1 = New G2dPoligono(3)
                        pol1.Vertice(0) = pis1
                        pol1.Vertice(1) = pis1.Traslato(0, -dl0)
                        pol1.Vertice(2) = pis1.Traslato(-0.5 * dl0, -0.5 * dl0)
                        dis.AggiungiPoligono(pol1, String.Empty, g_dp.ParGlo(0).ParColor(31))
                        Exit For
                    End If
                Next im1
                i = im1
            Else
                i += 1
            End If
        Loop
        'disegno linea inferiore trave notevoli e simboli notevoli
        i = 0
        Do While (i < db.ln2_ninter)
            ' Bottom pass, mirrored: it uses section minima, and its triangles rise above the
            ' points instead of hanging below.
            If db.ln3_progr_notevole_corrisponde_(i, TipoProgressiva.NotevoleInf) Then
                is1 = db.ln3_sezione_da_progr_dx_(i)
                pinf = New G2dPunto(db.ln2_progr(i), db.se2_ymin(is1, 0) + dy)
                For im1 = i + 1 To db.ln2_ninter
                    If (db.ln3_progr_notevole_corrisponde_(im1, TipoProgressiva.NotevoleInf)) Then
                        dis.Stili.AttivaStileTratto(sttr.Indice)
                        j = db.ln3_sezione_da_progr_sx_(im1)
                        pis1 = New G2dPunto(db.ln2_progr(im1), db.se2_ymin(j, 0) + dy)
                        dis.AggiungiSegmento(pinf, pis1, String.Empty, Color.Black)
                        'simbolo prognot
                        dis.Stili.AttivaStileTratto(sttr_pt.Indice)
                        dis.Stili.AttivaStileRetino(0)
                        db.ln3_estremi_y(False, yin, yma)
                        dl0 = 0.1 * (yma - yin)
                        pof0 = New G2dPoligono(3)
                        pof0.Vertice(0) = pinf
                        pof0.Vertice(1) = pinf.Traslato(0, dl0)
                        pof0.Vertice(2) = pinf.Traslato(0.5 * dl0, 0.5 * dl0)
                        dis.AggiungiPoligono(pof0, String.Empty, g_dp.ParGlo(0).ParColor(31))
                        pof1 = New G2dPoligono(3)
                        pof1.Vertice(0) = pis1
                        pof1.Vertice(1) = pis1.Traslato(0, dl0)
                        pof1.Vertice(2) = pis1.Traslato(-0.5 * dl0, 0.5 * dl0)
                        dis.AggiungiPoligono(pof1, String.Empty, g_dp.ParGlo(0).ParColor(31))
                        Exit For
                    End If
                Next im1
                i = im1
            Else
                i += 1
            End If
        Loop
    End Sub

#End Region

#Region "Disegni Prox - Trave - Condizioni"

    '-------------------------------------------------------------------------------
    'Procedura che disegna le condizioni in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_condizioni(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal pstep0 As Integer, ByVal pstep1 As Integer, ByVal dispr As Boolean, ByVal disvi As Boolean, ByVal dissp As Boolean, ByVal dy As Double)
        ' Draws one block per load condition, stacked downwards from dy, with a gap alc (a
        ' fraction of the beam length from factor 12) after each block. From the top, a block
        ' holds the loads, a bar for the beam, optionally the supports, the force diagrams, the
        ' deformation diagrams, and a description box to the right. Each part returns its height,
        ' and dy is lowered by it before the next part is drawn.
        Dim i As Integer
        Dim p0, p1 As G2dPunto
        Dim ads As Double
        Dim ymi, yma As Double
        Dim ymic, ymif As Double
        Dim alc As Double
        '
        db.ln3_estremi_xy(False, p0, p1)
        ads = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(19)
        yma = 0.0#
        ymi = 0.0#
        ymic = 0.0#
        ymif = 0.0#
        ymif = 0.0#
        alc = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(12)
        For i = 0 To db.cd2_numero - 1
            ' With dissp set and a single step, conditions not present at that step are skipped
            ' and leave no gap.
            If dissp Then
                If pstep0 = pstep1 AndAlso Not db.cd3_presente_(i, pstep0) Then
                    Continue For
                End If
            End If
            'carichi
            dis_prop_cond_carichi(db, i, dis, dy + p0.y, ymi)
            ' The loads get dy + p0.y, while the beam bar and the supports add p0.y themselves.
            ' yma restarts with the loads height for each condition and then collects the block
            ' total. Example with dy = 0 and heights 30 (loads), 10 (beam), 15 (supports), 120
            ' (forces) and 60 (deformations): dy falls to -30, -40, -55, -175 and -235, and yma =
            ' 235 becomes the description box height.
            dy -= ymi : yma = ymi
            'trave
            dis_prop_cond_trave(db, dis, dy, ymic)
            dy -= ymic : yma += ymic
            'vincoli (quotali e vincoli)
            If disvi AndAlso pstep0 = pstep1 Then
                ' Supports are only drawn for a single step, whose support data they read. ymic,
                ' the height of the beam bar, is passed as the beam height the support symbols
                ' use.
                dis_prop_vincoli(db, pstep0, dis, False, ymic, dy, ymif)
                dy -= ymif : yma += ymif
            End If
            'def imp
            If db.cd2_tipo(i) <> TipoCondizione.Deformazioni_impresse OrElse Not g_dp.ParGlo(0).ParBoolean(5) Then
                'diagr sollecitazioni variabili
                dis_prop_diagsoll_sol_cond(db, i, pstep0, pstep1, dis, dispr, dy, ymif)
                ' The force diagrams are left out for an imposed-deformation condition when
                ' ParBoolean(5) is set; in every other case they come before the deformation
                ' diagrams.
                dy -= ymif : yma += ymif
            End If
            dis_prop_diagsoll_def_cond(db, i, pstep0, pstep1, dis, dispr, dy, ymif)
            dy -= ymif : yma += ymif
            ' The description box receives the current dy, already below the deformation diagrams,
            ' together with the block height yma.
            dis_prop_condizioni_desc(db, dis, pstep0, pstep1, dy, p0, p1, ads, yma, i)
            dy -= alc
        Next i
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna la condizione in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_condizione(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal pcond As Integer, ByVal dispr As Boolean, ByVal dy As Double)
        ' Draws a single condition for its own image: only the loads and, below them, the beam
        ' bar. No supports, diagrams or description are added.
        Dim p0, p1 As G2dPunto
        Dim ads As Double
        Dim ymi, yma As Double
        Dim ymic, ymif As Double
        Dim alc As Double
        Dim pst0, pst1 As Integer
        '
        db.ln3_estremi_xy(False, p0, p1)
        ads = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(19)
        ymi = 0.0#
        yma = 0.0#
        ymic = 0.0#
        ymif = 0.0#
        alc = 0.0#
        db.cd3_step_(pcond, pst0, pst1)
        'carichi
        dis_prop_cond_carichi(db, pcond, dis, dy + p0.y, ymi)
        dy -= ymi : yma = ymi
        'trave
        dis_prop_cond_trave(db, dis, dy, ymic)
    End Sub
    '-------------------------------------------------------------------------------
    'Funzione che restituisce una bitmap con la condizione in proprietà
    '-------------------------------------------------------------------------------
    Friend Function img_prop_condizione(ByVal db As DBTravPrec, ByVal pcond As Integer, ByVal dispr As Boolean, ByVal dimpix As Integer, ByVal colsf As Color) As Bitmap
        ' Image of one condition, drawn at dy = 0 through dis_prop_condizione.
        Dim dis As CadDisegno
        '
        dis = New CadDisegno()
        '
        dis.ColoreSfondo = colsf
        dis_prop_condizione(db, dis, pcond, dispr, 0)
        '
        img_prop_condizione = ImmagineBitmap(dis, dimpix)
        '
    End Function
    '-------------------------------------------------------------------------------
    'Procedura che salva su file immagine la condizioni in proprietà
    '-------------------------------------------------------------------------------
    Friend Sub file_prop_condizione(ByVal nf As String, ByVal db As DBTravPrec, ByVal pcond As Integer, ByVal dispr As Boolean, ByVal dimpix As Integer, ByVal colsf As Color)
        ' Saves the condition image as JPEG and disposes it in the Finally.
        Dim bmp As Bitmap
        '
        bmp = img_prop_condizione(db, pcond, dispr, dimpix, colsf)
        Try
            bmp.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        Finally
            bmp.Dispose()
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    'Procedura che disegna le informazioni descrittive delle condizioni in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_condizioni_desc(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal pstep0 As Integer, ByVal pstep1 As Integer, ByVal dy As Double, ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, ByVal htes As Double, ByVal htot As Double, ByVal i1 As Integer)
        ' Writes the condition description in a text box to the right of the beam end. Its corner
        ' is htes past p1.x at y = p0.y + dy, its width is a fraction of the beam length from
        ' factor 32, its height is htot, and each side has a margin of 2.5 % of the width. When
        ' ParBoolean(1) is set, the text style gets a background from cs3_colore_ at 0.5 and a
        ' border from cs3_colore_.
        Dim purs As CadStileTesto
        Dim ptsta As G2dPunto
        Dim stes As String
        Dim nrig As Integer
        Dim adisi As Double
        Dim marg As G2d.MarginiRett
        '
        purs = dis.Stili.AggiungiStileTesto(CSng(htes), "Arial", True)
        purs.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        If (g_dp.ParGlo(0).ParBoolean(1)) Then
            purs.UsaSfondo = True
            purs.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
            purs.RiempimentoSfondo.Colore = db.cs3_colore_(i1, 0.5F)
            purs.UsaBordo = True
            purs.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
            purs.RiempimentoBordo.Colore = db.cs3_colore_(i1)
        End If
        ptsta = p0t.Traslato(p1t.x - p0t.x + htes, dy)
        stes = String.Empty
        nrig = 0
        dis_prop_condizioni_crea_testo(db, i1, pstep0, pstep1, stes, nrig)
        ' dis_prop_condizioni_crea_testo starts nrig at 1 and only adds to it, so this box is
        ' always drawn; the line count is not used for sizing.
        If (nrig > 0) Then
            adisi = (p1t.x - p0t.x) * g_dp.ParGlo(0).ParDouble(32)
            marg = G2d.MarginiRett.Zero
            marg.Sinistro = 0.025 * adisi
            marg.Destro = 0.025 * adisi
            marg.Superiore = 0.025 * adisi
            marg.Inferiore = 0.025 * adisi
            dis.AggiungiCasellaTesto(ptsta, adisi, htot, stes, 0, G2d.Allineamento.SopraSinistra, Cad.MCAdattamento.Nessuno, marg, String.Empty, Color.Black)
        End If
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna la trave nelle condizioni in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_cond_trave(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal dy As Double, ByRef htra As Double)
        ' Draws the beam as a filled rectangle from beam start to beam end, with its top edge at
        ' p0.y + dy, and returns its height htra, a fraction of the beam length from factor 13.
        ' The outline width comes from factor 20, the fill is ParColor(5) and the outline grey.
        ' Example: a length of 3000 and a factor of 0.01 give a bar 30 high.
        Dim p0, p1 As G2dPunto
        Dim pol As G2dPoligono
        Dim spt As Double
        Dim stre As CadStileRetino
        Dim sttr As CadStileTratto
        '
        db.ln3_estremi_xy(False, p0, p1)
        htra = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(13)
        spt = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(20)
        sttr = dis.Stili.AggiungiStileTratto(CSng(spt), True)
        sttr.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre = dis.Stili.AggiungiStileRetino(True)
        stre.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre.UsaRiempimento = True
        stre.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        stre.Riempimento.Colore = g_dp.ParGlo(0).ParColor(5)
        pol = New G2dPoligono(4)
        pol.Vertice(0) = p0.Traslato(0, dy)
        pol.Vertice(1) = p0.Traslato(p1.x - p0.x, dy)
        pol.Vertice(2) = pol.Vertice(1).Traslato(0, -htra)
        pol.Vertice(3) = pol.Vertice(0).Traslato(0, -htra)
        dis.AggiungiPoligono(pol, String.Empty, Color.Gray)
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che crea il testo per la descrizione delle condizioni in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_condizioni_crea_testo(ByVal db As DBTravPrec, ByVal pcond As Integer, ByVal pstep0 As Integer, ByVal pstep1 As Integer, ByRef stes As String, ByRef nrig As Integer)
        ' Builds the multi-line description of a condition and counts its lines in nrig. The lines
        ' are: the label; the description, if any; the step or step range; either the number of
        ' loads plus the total vertical load in the current force unit, or a no-load line; then
        ' the minimum and maximum reactions on the left (index 0) and right (index 1) over the
        ' step range, in default number formatting. Example: no description, a single step, three
        ' loads gives nrig = 6.
        Dim ncar As Integer
        Dim ftot, mtot As Double
        Dim rvsxma, rvsxmi, rvdxma, rvdxmi As Double
        '
        stes = db.cd3_etichetta_condizione_(pcond, True)
        nrig = 1
        '
        If (db.cd2_descr(pcond).Length > 0) Then
            stes &= Environment.NewLine
            stes &= "- descrizione: " & db.cd2_descr(pcond)
            nrig += 1
        End If
        stes &= Environment.NewLine
        ' Steps are stored 0-based and shown 1-based: the range 2..4 prints "- step di calcolo: 3
        ' - 5", a single step 2 prints "3".
        If (pstep0 <> pstep1) Then
            stes &= String.Format("- step di calcolo: {0} - {1}", pstep0 + 1, pstep1 + 1)
        Else
            stes &= String.Format("- step di calcolo: {0}", pstep0 + 1)
        End If
        nrig += 1
        '
        stes &= Environment.NewLine
        ncar = db.cd3_numero_carichi_(pcond)
        If (ncar > 0) Then
            stes &= String.Format("- numero carichi: {0}", ncar)
            stes &= Environment.NewLine
            db.cd3_somma_carichi(pcond, ftot, mtot)
            stes &= String.Format("- carico verticale totale: {0}", g_dp.UnitaMisura.TestoMisura(ftot, UMisConvenzioni.Tipologia.Forze, UMis.OpzTesto.Predefinito))
            nrig += 2
        Else
            stes &= "- nessun carico applicato"
            nrig += 1
        End If

        'reazioni risultanti massime:
        rvsxmi = 0.0#
        rvsxma = 0.0#
        rvdxmi = 0.0#
        rvdxma = 0.0#
        db.so3_reav_minmax_cond(pcond, 0, pstep0, pstep1, rvsxmi, rvsxma)
        db.so3_reav_minmax_cond(pcond, 1, pstep0, pstep1, rvdxmi, rvdxma)
        stes &= Environment.NewLine
        stes &= String.Format("- rv sx: min = {0}, max = {1}", rvsxmi, rvsxma)
        nrig += 1
        stes &= Environment.NewLine
        stes &= String.Format("- rv dx: min = {0}, max = {1}", rvdxmi, rvdxma)
        nrig += 1
    End Sub

#End Region

#Region "Disegni Prox - Trave - Casi"

    '-------------------------------------------------------------------------------
    'Procedura che disegna i casi in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_casi(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal tdis As Integer, ByVal idis As Integer, ByVal dispr As Boolean, ByVal disvi As Boolean, ByVal dy As Double)
        ' Draws one block per load case, stacked downwards like dis_prop_condizioni. tdis filters
        ' the cases: 0 keeps only case idis, 2 keeps the cases whose step is idis, and any other
        ' value keeps them all. A block holds the case's condition list, the beam bar, optionally
        ' the supports of the case's step, force and deformation diagrams without their
        ' descriptions, and the description box. alc, from factor 12, separates the blocks.
        Dim i As Integer
        Dim p0, p1 As G2dPunto
        Dim ads As Double
        Dim ymi, yma As Double
        Dim ymic, ymif As Double
        Dim alc As Double
        '
        db.ln3_estremi_xy(False, p0, p1)
        ads = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(19)
        yma = 0.0#
        ymi = 0.0#
        ymic = 0.0#
        ymif = 0.0#
        ymif = 0.0#
        alc = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(12)
        For i = 0 To db.cs2_numero - 1
            Select Case tdis
                Case 0 'caso specifico
                    If (i <> idis) Then Continue For
                Case 2 'step
                    If (db.cs2_pstep(i) <> idis) Then Continue For
            End Select
            'condizioni
            dis_prop_casi_condizioni(db, i, dis, dy, ymi)
            ' yma restarts from the height of the condition list for each case and collects the
            ' block total for the description box.
            dy -= ymi : yma = ymi
            'trave
            dis_prop_cond_trave(db, dis, dy, ymic)
            dy -= ymic : yma += ymic
            'vincoli (solo quotali e vincoli)
            If (disvi) Then
                dis_prop_vincoli(db, db.cs2_pstep(i), dis, False, ymic, dy, ymif)
                dy -= ymif : yma += ymif
            End If
            'diagr sollecitazioni variabili
            dis_prop_diagsoll_sol_caso(db, i, dis, dispr, False, dy, ymif)
            dy -= ymif : yma += ymif
            dis_prop_diagsoll_def_caso(db, i, dis, dispr, False, dy, ymif)
            dy -= ymif : yma += ymif
            'descrizione
            dis_prop_casi_desc(db, dis, dy, p0, p1, ads, yma, i)
            dy -= alc
        Next i
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il cas in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_caso(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal pcas As Integer, ByVal dispr As Boolean, ByVal disvi As Boolean, ByVal dy As Double)
        ' Single case for its own image: the same stack as one block of dis_prop_casi, but without
        ' the description box and the final gap.
        Dim p0, p1 As G2dPunto
        Dim ads As Double
        Dim ymi, yma As Double
        Dim ymic, ymif As Double
        Dim alc As Double
        '
        db.ln3_estremi_xy(False, p0, p1)
        ads = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(19)
        ymi = 0.0#
        yma = 0.0#
        ymic = 0.0#
        ymif = 0.0#
        alc = 0.0#
        'condizioni
        dis_prop_casi_condizioni(db, pcas, dis, dy, ymi)
        dy -= ymi : yma = ymi
        'trave
        dis_prop_cond_trave(db, dis, dy, ymic)
        dy -= ymic : yma += ymic
        'vincoli (solo quotali e vincoli)
        If (disvi) Then
            dis_prop_vincoli(db, db.cs2_pstep(pcas), dis, False, ymic, dy, ymif)
            dy -= ymif : yma += ymif
        End If
        'diagr sollecitazioni variabili
        dis_prop_diagsoll_sol_caso(db, pcas, dis, dispr, False, dy, ymif)
        dy -= ymif : yma += ymif
        dis_prop_diagsoll_def_caso(db, pcas, dis, dispr, False, dy, ymif)
    End Sub
    '-------------------------------------------------------------------------------
    'Funzione che restituisce una bitmap con il caso in proprietà
    '-------------------------------------------------------------------------------
    Friend Function img_prop_caso(ByVal db As DBTravPrec, ByVal pcas As Integer, ByVal dispr As Boolean, ByVal disvi As Boolean, ByVal dimpix As Integer, ByVal colsf As Color) As Bitmap
        ' Image of one case, drawn at dy = 0 through dis_prop_caso.
        Dim dis As CadDisegno
        '
        dis = New CadDisegno()
        '
        dis.ColoreSfondo = colsf
        dis_prop_caso(db, dis, pcas, dispr, disvi, 0)
        '
        img_prop_caso = ImmagineBitmap(dis, dimpix)
        '
    End Function
    '-------------------------------------------------------------------------------
    'Procedura che salva immagine su file con il caso in proprietà
    '-------------------------------------------------------------------------------
    Friend Sub file_prop_caso(ByVal nf As String, ByVal db As DBTravPrec, ByVal pcas As Integer, ByVal dispr As Boolean, ByVal disvi As Boolean, ByVal dimpix As Integer, ByVal colsf As Color)
        ' Saves the case image as JPEG and disposes it in the Finally.
        Dim bmp As Bitmap
        '
        bmp = img_prop_caso(db, pcas, dispr, disvi, dimpix, colsf)
        Try
            bmp.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        Finally
            bmp.Dispose()
        End Try
    End Sub

    '-------------------------------------------------------------------------------
    'Procedura che disegna le informazioni descrittive dei casi in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_casi_desc(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal dy As Double, ByVal p0t As G2dPunto, ByVal p1t As G2dPunto, ByVal htes As Double, ByVal htot As Double, ByVal i1 As Integer)
        ' Case counterpart of dis_prop_condizioni_desc: same box placement, width and margins,
        ' with the text from dis_prop_casi_crea_testo. That routine also starts nrig at 1, so the
        ' box is always drawn.
        Dim purs As CadStileTesto
        Dim ptsta As G2dPunto
        Dim stes As String
        Dim nrig As Integer
        Dim adisi As Double
        Dim marg As G2d.MarginiRett
        '
        purs = dis.Stili.AggiungiStileTesto(CSng(htes), "Arial", True)
        purs.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        If (g_dp.ParGlo(0).ParBoolean(1)) Then
            purs.UsaSfondo = True
            purs.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
            purs.RiempimentoSfondo.Colore = db.cs3_colore_(i1, 0.5F)
            purs.UsaBordo = True
            purs.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
            purs.RiempimentoBordo.Colore = db.cs3_colore_(i1)
        End If
        ptsta = p0t.Traslato(p1t.x - p0t.x + htes, dy)
        stes = String.Empty
        nrig = 0
        dis_prop_casi_crea_testo(db, i1, stes, nrig)
        If (nrig > 0) Then
            adisi = (p1t.x - p0t.x) * g_dp.ParGlo(0).ParDouble(32)
            marg = G2d.MarginiRett.Zero
            marg.Sinistro = 0.025 * adisi
            marg.Destro = 0.025 * adisi
            marg.Superiore = 0.025 * adisi
            marg.Inferiore = 0.025 * adisi
            dis.AggiungiCasellaTesto(ptsta, adisi, htot, stes, 0, G2d.Allineamento.SopraSinistra, Cad.MCAdattamento.Nessuno, marg, String.Empty, Color.Black)
        End If
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna le condizioni in casi in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_casi_condizioni(ByVal db As DBTravPrec, ByVal pcas As Integer, ByVal dis As ICadDisegno, ByVal dy As Double, ByRef htot As Double)
        ' Lists the conditions of a case as rows of height 1.8·har, stacked upwards so that the
        ' last row ends at p0.y + dy; htot = 1.8·har·cs2_numcd returns the total. Example: har =
        ' 10 and three conditions give htot = 54, with row 0 from -54 to -36, row 1 from -36 to
        ' -18 and row 2 from -18 to 0, relative to p0.y + dy. har is a fraction of the beam length
        ' from factor 25, at least 1.
        Dim p0, p1 As G2dPunto
        Dim har As Double
        Dim ttx As CadStileTesto
        Dim rtd As CadStileRetino
        Dim pol As G2dPoligono
        Dim stes As String
        Dim pdi As G2dPunto
        '
        db.ln3_estremi_xy(False, p0, p1)
        har = Math.Max(CSng(g_dp.ParGlo(0).ParDouble(25) * (p1.x - p0.x)), 1.0F)
        ttx = dis.Stili.AggiungiStileTesto(CSng(har), "Arial", True)
        ttx.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        'trattino
        rtd = dis.Stili.AggiungiStileRetino(True)
        rtd.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        rtd.UsaRiempimento = True
        rtd.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
        rtd.Riempimento.MotivoColore = Col.MoltiplicaAlpha(Color.Red, 0.5F)
        rtd.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.Croce
        'altezza
        htot = 1.8 * har * db.cs2_numcd(pcas)
        'conta carichi e scrive condizioni con carichi associati
        For i = 0 To db.cs2_numcd(pcas) - 1
            stes = String.Empty
            ' A condition not present at the case's step gets a warning text with the step shown
            ' 1-based. A present condition shows its multiplier with two decimals, its label and
            ' its name, as in 1.50 x "label - name".
            If Not (db.cd3_presente_(db.cs2_puncd(pcas, i), db.cs2_pstep(pcas))) Then
                'condizione non presente
                stes = String.Format("{0:N2} x ""{1}"": Condizione non presente allo step {2}!", db.cs2_molcd(pcas, i), db.cd3_etichetta_condizione_(db.cs2_puncd(pcas, i), True), db.cs2_pstep(pcas) + 1)
            Else
                stes = String.Format("{0:N2} x ""{1} - {2}""", db.cs2_molcd(pcas, i), db.cd3_etichetta_condizione_(db.cs2_puncd(pcas, i), True), db.cd3_nome_condizione_(db.cs2_puncd(pcas, i), False, True))
            End If
            'punti
            pol = New G2dPoligono(4)
            pdi = New G2dPunto(p0.x, p0.y + dy - htot + 1.8 * har * (0.5 + i))
            pol.Vertice(0) = New G2dPunto(p0.x, p0.y + dy - htot + 1.8 * har * i)
            pol.Vertice(1) = New G2dPunto(p1.x, p0.y + dy - htot + 1.8 * har * i)
            pol.Vertice(2) = New G2dPunto(p1.x, p0.y + dy - htot + 1.8 * har * (i + 1))
            pol.Vertice(3) = New G2dPunto(p0.x, p0.y + dy - htot + 1.8 * har * (i + 1))
            'riempimento e quadratura
            If Not (db.cd3_presente_(db.cs2_puncd(pcas, i), db.cs2_pstep(pcas))) Then
                dis.Stili.AttivaStileRetino(rtd.Indice)
                dis.Stili.AttivaStileTratto(1)
                dis.AggiungiPoligono(pol, String.Empty, Color.Black)
            Else
                If g_dp.ParGlo(0).ParBoolean(1) Then
                    dis.Stili.AttivaStileRetino(0)
                    dis.Stili.AttivaStileTratto(1)
                    dis.AggiungiPoligono(pol, String.Empty, db.cd3_colore_(db.cs2_puncd(pcas, i), 0.3F))
                    dis.Stili.AttivaStileRetino(1)
                    dis.Stili.AttivaStileTratto(0)
                    ' The outline uses a clone, so the second AggiungiPoligono receives its own
                    ' polygon object instead of the one already added.
                    pol = pol.Clone()
                    dis.AggiungiPoligono(pol, String.Empty, db.cd3_colore_(db.cs2_puncd(pcas, i)))
                Else
                    dis.Stili.AttivaStileRetino(0)
                    dis.Stili.AttivaStileTratto(1)
                    dis.AggiungiPoligono(pol, String.Empty, g_dp.ParGlo(0).ParColor(4))
                    dis.Stili.AttivaStileRetino(1)
                    dis.Stili.AttivaStileTratto(0)
                    pol = pol.Clone()
                    dis.AggiungiPoligono(pol, String.Empty, Color.Black)
                End If
            End If
            ' The text is anchored at the row's mid-height on the beam start x, with CentroDestra
            ' alignment.
            dis.AggiungiTesto(pdi, stes, 0, G2d.Allineamento.CentroDestra, String.Empty, Color.Black)
        Next i
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che crea il testo per la descrizione dei casi in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_casi_crea_testo(ByVal db As DBTravPrec, ByVal pcas As Integer, ByRef stes As String, ByRef nrig As Integer)
        ' Builds the case description: the label, an optional description, the step shown 1-based,
        ' the number of conditions or a no-condition line, and the minimum and maximum left and
        ' right reactions from so3_reav_minmax_caso_aut. nrig starts at 1 and only grows; callers
        ' only compare it with zero.
        stes = db.cs3_etichetta_caso_(pcas, True)
        nrig = 1
        '
        If (db.cs2_descr(pcas).Length > 0) Then
            stes &= Environment.NewLine
            stes &= "- descrizione: " & db.cs2_descr(pcas)
            nrig += 1
        End If
        stes &= Environment.NewLine
        stes &= String.Format("- step di applicazione: {0}", db.cs2_pstep(pcas) + 1)
        nrig += 1
        '
        stes &= Environment.NewLine
        If (db.cs2_numcd(pcas) > 0) Then
            stes &= String.Format("- numero condizioni: {0}", db.cs2_numcd(pcas))
        Else
            stes &= "- nessuna condizione applicata"
        End If
        nrig += 1

        'reazioni risultanti massime:
        Dim rvsxma, rvsxmi, rvdxma, rvdxmi As Double
        rvsxmi = 0.0#
        rvsxma = 0.0#
        rvdxmi = 0.0#
        rvdxma = 0.0#
        db.so3_reav_minmax_caso_aut(pcas, 0, rvsxmi, rvsxma)
        db.so3_reav_minmax_caso_aut(pcas, 1, rvdxmi, rvdxma)
        stes &= Environment.NewLine
        stes &= String.Format("- rv sx: min = {0}, max = {1}", rvsxmi, rvsxma)
        nrig += 1
        stes &= Environment.NewLine
        stes &= String.Format("- rv dx: min = {0}, max = {1}", rvdxmi, rvdxma)
        nrig += 1

    End Sub

#End Region

#Region "Disegni Prox - Trave - Step"

    '-------------------------------------------------------------------------------
    'Procedura che disegna lo step in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_step(ByVal db As DBTravPrec, ByVal pstep As Integer, ByVal dis As ICadDisegno, ByVal odia As OpzDiagrammi, ByVal dispr As Boolean, ByVal distd As Boolean)
        ' Draws a step sheet: the side view of the beam, the top view above it, the supports of
        ' the step with their dimensions, an optional description to the right, and the diagrams
        ' underneath. precav, from co3_presente_, decides whether the cast-in-place contour is
        ' drawn in the side view. The top view is shifted by ymaxtr - ymin + 50: with ymaxtr = 0
        ' and z from -60 to 60 the shift is 110, and the top view spans 50 to 170.
        Dim precav As Boolean
        Dim ymin, ymax As Double
        Dim ymintr, ymaxtr As Double
        Dim ymivin As Double
        Dim ymisop, ymaxp As Double
        '
        'disegno trave
        precav = db.co3_presente_(pstep, False)
        dis_prop_trave_lato(g_db, dis, precav, False, False, 0, ymintr, ymaxtr)
        'info
        g_db.ln3_estremi_z(False, ymin, ymax)
        dis_prop_trave_sopra(g_db, dis, ymaxtr - ymin + 50, ymisop, ymaxp)
        'vincoli
        dis_prop_vincoli(db, pstep, dis, True, ymaxtr - ymintr, 0, ymivin)
        'carichi
        If (distd) Then
            ' The supports are drawn at dy 0 with the side view's height as beam height, and they
            ' return their depth in ymivin. The description box spans from ymintr - ymivin up to
            ' the top of the top view, and the diagrams start at -ymivin.
            dis_prop_step_desc(db, pstep, dis, ymintr - ymivin, ymaxp)
        End If
        'diagr
        dis_prop_step_diag(db, pstep, odia, dis, dispr, distd, -ymivin)
        '
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna le infomormazioni descrittive dello step in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_step_desc(ByVal db As DBTravPrec, ByVal pstep As Integer, ByVal dis As ICadDisegno, ByVal ymin As Double, ByVal ymax As Double)
        ' Step description box to the right of the beam end, at x = p1.x + adisi, where adisi
        ' (factor 19) is also the text height. Its corner is at y = ymin, its width comes from
        ' factor 32, its height is ymax - ymin, and each margin is 2.5 % of the width. The box is
        ' coloured from sp3_colore_ when ParBoolean(1) is set.
        Dim purs As CadStileTesto
        Dim p0, p1, ptstep As G2dPunto
        Dim adisi, htstep As Double
        Dim stes As String
        Dim nrig As Integer
        Dim marg As G2d.MarginiRett
        '
        db.ln3_estremi_xy(False, p0, p1)
        adisi = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(19)
        'crea stile testo
        purs = dis.Stili.AggiungiStileTesto(CSng(adisi), "Arial", True)
        purs.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        If (g_dp.ParGlo(0).ParBoolean(1)) Then
            purs.UsaSfondo = True
            purs.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
            purs.RiempimentoSfondo.Colore = db.sp3_colore_(pstep, 0.5F)
            purs.UsaBordo = True
            purs.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
            purs.RiempimentoBordo.Colore = db.sp3_colore_(pstep)
        End If
        stes = String.Empty
        nrig = 0
        dis_prop_step_crea_testo(db, pstep, stes, nrig)
        ptstep = New G2dPunto(p1.x + adisi, ymin)
        'disegna
        htstep = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(32)
        If nrig > 0 Then
            marg = G2d.MarginiRett.Zero
            marg.Sinistro = 0.025 * htstep
            marg.Destro = 0.025 * htstep
            marg.Superiore = 0.025 * htstep
            marg.Inferiore = 0.025 * htstep
            dis.AggiungiCasellaTesto(ptstep, htstep, ymax - ymin, stes, 0, G2d.Allineamento.SopraSinistra, Cad.MCAdattamento.Nessuno, marg, String.Empty, Color.Black)
        End If
        '
    End Sub

    '-------------------------------------------------------------------------------
    'Procedura che crea il testo della descrizione dello step in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_step_crea_testo(ByVal db As DBTravPrec, ByVal pstep As Integer, ByRef stes As String, ByRef nrig As Integer)
        ' nrig is added to rather than reset; the caller sets it to 0. The beam length is divided
        ' by 100 and printed with two decimals and " m", so 3250 prints 32.50 m, with separators
        ' following the current culture. The remaining lines give the active cables, the step
        ' label, the optional step description and the number of cases at the step.
        stes = String.Format("Lunghezza trave: {0:N2} m", db.ln3_lunghezza_() / 100)
        nrig += 1
        '
        stes &= Environment.NewLine
        stes &= String.Format("Numero cavi: {0}", db.cv3_numero_attivi_())
        nrig += 1
        '
        stes &= Environment.NewLine
        stes &= String.Format("Step: {0}", db.sp3_etichetta_step_(pstep, True))
        nrig += 1
        '
        If (db.sp2_descr(pstep).Length > 0) Then
            stes &= Environment.NewLine
            stes &= "Descrizione Step: " & db.sp2_descr(pstep)
            nrig += 1
        End If
        '
        stes &= Environment.NewLine
        stes &= String.Format("Casi definiti: {0}", db.cs3_numero_step_(pstep))
        nrig += 1
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna i diagrammi dello step in proprietà Trave
    ''-------------------------------------------------------------------------------
    Friend Sub dis_prop_step_diag(ByVal db As DBTravPrec, ByVal pstep As Integer, ByVal odia As OpzDiagrammi, ByVal dis As ICadDisegno, ByVal dispr As Boolean, ByVal distd As Boolean, ByVal dy As Double)
        ' Stacks the diagrams of one step downwards from dy, visiting the cases at the step in
        ' index order. An SLU case draws its resistance diagrams and adds the gap htdes only if it
        ' drew something. A Rara case, when odia.DefY is set, draws its deformation diagrams and
        ' always adds the gap. Then, for Rara, Frequente and Quasi_Permanente in turn, if the step
        ' has cases of that type, every stress type enabled in odia and active for the step is
        ' drawn, followed by one gap if any was drawn.
        Dim p0, p1 As G2dPunto
        Dim htdia, htdes, hmedia As Double
        Dim lso() As TipoSollecitazione
        Dim lst() As TipoDiagrammaTensione
        Dim i As Integer
        Dim modif As Boolean
        '
        db.ln3_estremi_xy(False, p0, p1)
        htdia = 0.0#
        hmedia = 0.0#
        htdes = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(12)
        '
        'sollecitazioni sotto condizioni
        For i = 0 To db.cs2_numero - 1
            If db.cs2_pstep(i) <> pstep Then Continue For
            'disegno diagrammi
            If (db.cs2_tipo(i) = TipoCaso.SLU) Then
                lso = db.ve3_lista_res_(i)
                dis_prop_diagveri_res_caso(db, i, lso, odia, dis, dispr, distd, dy, hmedia)
                dy -= hmedia : htdia += hmedia
                If (hmedia > 0) Then dy -= htdes
            End If
            If (db.cs2_tipo(i) = TipoCaso.Rara) AndAlso (odia.DefY) Then
                dis_prop_diagsoll_def_caso(db, i, dis, dispr, True, dy, hmedia)
                dy -= hmedia : htdia += hmedia
                dy -= htdes
            End If
        Next i
        'tensioni relative a step calcolato e salvato
        ReDim lst(-1)
        ' Each combination group only runs when cs3_numero_step_ counts cases of that type at the
        ' step.
        If db.cs3_numero_step_(pstep, TipoCaso.Rara) > 0 Then
            modif = False
            lst = db.ve3_lista_ten_(TipoCaso.Rara)
            For i = 0 To lst.Length - 1
                If odia.Ten(lst(i), TipoCaso.Rara) AndAlso db.ve3_attiva_ten_step_(pstep, lst(i)) Then
                    dis_prop_diagveri_tens_step(db, pstep, TipoCaso.Rara, lst(i), odia, dis, dispr, distd, dy, hmedia)
                    dy -= hmedia : htdia += hmedia
                    modif = True
                End If
            Next i
            If (modif) Then dy -= htdes
        End If
        If db.cs3_numero_step_(pstep, TipoCaso.Frequente) > 0 Then
            modif = False
            lst = db.ve3_lista_ten_(TipoCaso.Frequente)
            For i = 0 To lst.Length - 1
                If odia.Ten(lst(i), TipoCaso.Frequente) AndAlso db.ve3_attiva_ten_step_(pstep, lst(i)) Then
                    dis_prop_diagveri_tens_step(db, pstep, TipoCaso.Frequente, lst(i), odia, dis, dispr, distd, dy, hmedia)
                    dy -= hmedia : htdia += hmedia
                    modif = True
                End If
            Next i
            If (modif) Then dy -= htdes
        End If
        If db.cs3_numero_step_(pstep, TipoCaso.Quasi_Permanente) > 0 Then
            modif = False
            lst = db.ve3_lista_ten_(TipoCaso.Quasi_Permanente)
            For i = 0 To lst.Length - 1
                If odia.Ten(lst(i), TipoCaso.Quasi_Permanente) AndAlso db.ve3_attiva_ten_step_(pstep, lst(i)) Then

                    dis_prop_diagveri_tens_step(db, pstep, TipoCaso.Quasi_Permanente, lst(i), odia, dis, dispr, distd, dy, hmedia)
                    dy -= hmedia : htdia += hmedia
                    modif = True
                End If
            Next i
            If (modif) Then dy -= htdes
        End If
        '
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna i diagrammi dello step in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_multistep(ByVal db As DBTravPrec, ByVal ps() As Integer, ByVal dis As ICadDisegno, ByVal odiag As OpzDiagrammi, ByVal dispr As Boolean, ByVal distd As Boolean)
        ' Multi-step sheet: side and top views as in dis_prop_step, with precav from co3_presente_
        ' called without arguments, but with no supports and no description. The diagrams of all
        ' steps in ps start at dy 0.
        Dim precav As Boolean
        Dim ymin, ymax As Double
        Dim ymintr, ymaxtr As Double
        Dim ymisop, ymaxp As Double
        '
        'disegno trave
        precav = db.co3_presente_()
        dis_prop_trave_lato(g_db, dis, precav, False, False, 0, ymintr, ymaxtr)
        'info
        g_db.ln3_estremi_z(False, ymin, ymax)
        dis_prop_trave_sopra(g_db, dis, ymaxtr - ymin + 50, ymisop, ymaxp)
        'diagr
        dis_prop_multistep_diag(db, ps, odiag, dis, dispr, distd, 0)
        '
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna i diagrammi dei multistep in proprietà Trave
    ''-------------------------------------------------------------------------------
    Friend Sub dis_prop_multistep_diag(ByVal db As DBTravPrec, ByVal ps() As Integer, ByVal odia As OpzDiagrammi, ByVal dis As ICadDisegno, ByVal dispr As Boolean, ByVal distd As Boolean, ByVal dy As Double)
        ' Stacks the diagrams of several steps, grouped first by diagram type and then by step.
        ' First come all MomZ resistance diagrams of the SLU cases for each step in ps order, then
        ' all TagY, then the Rara deformation diagrams, then each enabled stress type for Rara,
        ' Frequente and Quasi_Permanente across the steps. Each drawing call is followed by the
        ' gap htdes, even when it drew nothing. Resistance diagrams are requested one type at a
        ' time through a single-element lso.
        Dim htdia, htdes, hmedia As Double
        Dim lso() As TipoSollecitazione
        Dim lst() As TipoDiagrammaTensione
        Dim i, j, k, l, m, n, o, p, q, r, s, t, u, v, w, x, y, z As Integer
        Dim p0, p1 As G2dPunto
        '
        db.ln3_estremi_xy(False, p0, p1)
        htdia = 0.0#
        hmedia = 0.0#
        htdes = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(12)
        ReDim lso(-1)
        ReDim lst(-1)
        'sollecitazioni sotto condizioni
        If (odia.MomZ) Then
            For i = 0 To ps.Length - 1
                j = ps(i)
                ReDim lso(0) : lso(0) = TipoSollecitazione.MomZ
                For k = 0 To db.cs2_numero - 1
                    If db.cs2_pstep(k) <> j Then Continue For
                    If (db.cs2_tipo(k) = TipoCaso.SLU) Then
                        dis_prop_diagveri_res_caso(db, k, lso, odia, dis, dispr, distd, dy, hmedia)
                        dy -= hmedia : htdia += hmedia
                        dy -= htdes
                    End If
                Next k
            Next i
        End If
        If (odia.TagY) Then
            For l = 0 To ps.Length - 1
                m = ps(l)
                ReDim lso(0) : lso(0) = TipoSollecitazione.TagY
                For n = 0 To db.cs2_numero - 1
                    If db.cs2_pstep(n) <> m Then Continue For
                    If (db.cs2_tipo(n) = TipoCaso.SLU) Then
                        dis_prop_diagveri_res_caso(db, n, lso, odia, dis, dispr, distd, dy, hmedia)
                        dy -= hmedia : htdia += hmedia
                        dy -= htdes
                    End If
                Next n
            Next l
        End If
        If (odia.DefY) Then
            For o = 0 To ps.Length - 1
                p = ps(o)
                ReDim lso(0) : lso(0) = TipoSollecitazione.DefY
                For q = 0 To db.cs2_numero - 1
                    If db.cs2_pstep(q) <> p Then Continue For
                    If (db.cs2_tipo(q) = TipoCaso.Rara) Then
                        dis_prop_diagsoll_def_caso(db, q, dis, dispr, True, dy, hmedia)
                        dy -= hmedia : htdia += hmedia
                        dy -= htdes
                    End If
                Next q
            Next o
        End If
        'tensioni relative a step calcolato e salvato
        lst = db.ve3_lista_ten_(TipoCaso.Rara)
        For r = 0 To lst.Length - 1
            If odia.Ten(lst(r), TipoCaso.Rara) Then
                For s = 0 To ps.Length - 1
                    t = ps(s)
                    If db.cs3_numero_step_(t, TipoCaso.Rara) > 0 AndAlso db.ve3_attiva_ten_step_(t, lst(r)) Then
                        dis_prop_diagveri_tens_step(db, t, TipoCaso.Rara, lst(r), odia, dis, dispr, distd, dy, hmedia)
                        dy -= hmedia : htdia += hmedia
                        dy -= htdes
                    End If
                Next s
            End If
        Next r
        '
        lst = db.ve3_lista_ten_(TipoCaso.Frequente)
        For u = 0 To lst.Length - 1
            If odia.Ten(lst(u), TipoCaso.Frequente) Then
                For v = 0 To ps.Length - 1
                    w = ps(v)
                    If db.cs3_numero_step_(w, TipoCaso.Frequente) > 0 AndAlso db.ve3_attiva_ten_step_(w, lst(u)) Then
                        dis_prop_diagveri_tens_step(db, w, TipoCaso.Frequente, lst(u), odia, dis, dispr, distd, dy, hmedia)
                        dy -= hmedia : htdia += hmedia
                        dy -= htdes
                    End If
                Next v
            End If
        Next u
        '
        lst = db.ve3_lista_ten_(TipoCaso.Quasi_Permanente)
        For x = 0 To lst.Length - 1
            If odia.Ten(lst(x), TipoCaso.Quasi_Permanente) Then
                For y = 0 To ps.Length - 1
                    z = ps(y)
                    If db.cs3_numero_step_(z, TipoCaso.Quasi_Permanente) > 0 AndAlso db.ve3_attiva_ten_step_(z, lst(x)) Then
                        dis_prop_diagveri_tens_step(db, z, TipoCaso.Quasi_Permanente, lst(x), odia, dis, dispr, distd, dy, hmedia)
                        dy -= hmedia : htdia += hmedia
                        dy -= htdes
                    End If
                Next y
            End If
        Next x
        '
    End Sub

#End Region

#Region "Procedure condizioni - subroutine"

    '-------------------------------------------------------------------------------
    'Procedura che disegna i carshi in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_cond_carichi(ByVal db As DBTravPrec, ByVal pcond As Integer, ByVal dis As ICadDisegno, ByVal dy As Double, ByRef htot As Double)
        ' Draws all loads of a condition and returns in htot their total height, the sum of the
        ' heights from cd3_livello_altezza_ over its display levels. It sets up one style of each
        ' kind, all sized from the beam length: vector arrows with text height har (at least 1)
        ' and a head of 0.75·har; a text style; a retino style with Visibile False, which the
        ' uniform and trapezoidal drawers activate for their bands; and a line style as wide as
        ' the vector shaft. Loads are read from two index ranges, starting at 0 and at 100.
        Dim p0, p1 As G2dPunto
        Dim har As Single
        Dim alc As Double
        Dim sttst As CadStileVettore
        Dim stest As CadStileTesto
        Dim stret As CadStileRetino
        Dim sttrt As CadStileTratto
        Dim ads As Double
        '
        db.ln3_estremi_xy(False, p0, p1)
        har = Math.Max(CSng(g_dp.ParGlo(0).ParDouble(4) * (p1.x - p0.x)), 1.0F)
        ' alc, the reference arrow length, comes from factor 5 and is also passed to
        ' cd3_livello_altezza_ for each level.
        alc = g_dp.ParGlo(0).ParDouble(5) * (p1.x - p0.x)
        'spessore asta dei vettori
        ads = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(22)
        'crea stile vettore
        sttst = dis.Stili.AggiungiStileVettore(har, "Arial", False)
        sttst.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        sttst.Asta.Spessore = CSng(ads)
        sttst.StileDisposizioneTesto = Cad.TipoDisposizioneTesto.Allineato
        sttst.Testo.Altezza = har
        sttst.DimensioniPuntaFreccia = sttst.Testo.Altezza * 0.75F
        sttst.StilePuntaFreccia = Cad.TipoPuntaFreccia.ObliquoA
        sttst.LunghezzaMaxAsta = CSng(alc)
        sttst.ScalaAstaDaModulo = 1
        'crea stile testo
        stest = dis.Stili.AggiungiStileTesto(har, "Arial", False)
        stest.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stest.Testo.Altezza = har
        'crea stile retino
        stret = dis.Stili.AggiungiStileRetino(False)
        stret.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stret.Visibile = False
        'crea stile tratto
        sttrt = dis.Stili.AggiungiStileTratto(CSng(ads), False)
        sttrt.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        htot = 0.0#
        'calcolo altezza complessiva del carico associato
        For i = 0 To db.cd2_livdis(pcond) - 1
            htot += db.cd3_livello_altezza_(pcond, i, alc)
        Next i
        'Disegna Carichi Associati a Motivi di Carico
        dis_prop_cond_carichi_car(0, db.cr2_nroute - 1, db, pcond, dis, dy, htot, alc, sttst, stest, stret, sttrt)
        'Disegna Carichi Associati a Autostrada
        dis_prop_cond_carichi_car(100, 100 + db.cr2_nroaut - 1, db, pcond, dis, dy, htot, alc, sttst, stest, stret, sttrt)
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna i carichi relativi ad una condizione all' interno di 
    'un determinato intervallo di indici per il disegno del carico
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_cond_carichi_car(ByVal pcar0 As Integer, ByVal pcar1 As Integer, ByVal db As DBTravPrec, ByVal pcond As Integer, ByVal dis As ICadDisegno, ByVal dy As Double, ByVal htot As Double, ByVal alc As Double, ByVal stve As CadStileVettore, ByVal stte As CadStileTesto, ByVal stre As CadStileRetino, ByVal sttr As CadStileTratto)
        ' Draws the loads in the index range that belong to condition pcond. Each load's base is
        ' dy - htot plus the heights of the levels below its own, so level 0 sits at the bottom of
        ' the block. Example: level heights 40 and 30 give htot = 70, so a load with cr2_livdis =
        ' 0 sits at dy - 70, with 1 at dy - 30, and with 2 at dy. The styles are passed by their
        ' Indice so that the single-load drawers can activate them.
        Dim hcc As Double
        '
        For i = pcar0 To pcar1
            If (db.cr2_pcond(i) = pcond) Then
                hcc = 0.0#
                For j = 0 To db.cr2_livdis(i) - 1
                    hcc += db.cd3_livello_altezza_(pcond, j, alc)
                Next j
                'disegna carico di pcond
                dis_prop_cond_carico(db, i, dis, stve.Indice, stte.Indice, stre.Indice, sttr.Indice, _
                                     alc, dy - htot + hcc)
            End If
        Next i
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il carco in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_cond_carico(ByVal db As DBTravPrec, ByVal pcar As Integer, ByVal dis As ICadDisegno, ByVal stve As Integer, ByVal stte As Integer, ByVal stre As Integer, ByVal sttr As Integer, ByVal alc As Double, ByVal dy As Double)
        ' Chooses the drawer from cr2_tipo; a load type not listed draws nothing.
        Select Case (db.cr2_tipo(pcar))
            Case TipoCarico.Concentrato : dis_prop_cond_carico_0(db, pcar, dis, stve, alc, dy)
            Case TipoCarico.Distribuito : dis_prop_cond_carico_1(db, pcar, dis, stve, stre, sttr, alc, dy)
            Case TipoCarico.Trapezio : dis_prop_cond_carico_2(db, pcar, dis, stve, stre, sttr, alc, dy)
            Case TipoCarico.CoppiaConcentrata : dis_prop_cond_carico_3(db, pcar, dis, stte, stre, sttr, alc, dy)
        End Select
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna carico concentrato in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_cond_carico_0(ByVal db As DBTravPrec, ByVal pcar As Integer, ByVal dis As ICadDisegno, ByVal stve As Integer, ByVal alc As Double, ByVal dy As Double)
        ' Concentrated load: one vertical arrow at cr2_xca1, with its length from
        ' cd3_livello_altezza_carico_, pointing up for a positive value and down for a negative
        ' one, and labelled with the absolute value in the force unit. A zero value draws nothing.
        Dim p0 As G2dPunto
        Dim fx As Double
        Dim stfx As String
        '
        dis.Stili.AttivaStileVettore(stve)
        alc = db.cd3_livello_altezza_carico_(pcar, alc)
        'disegna di vettore
        p0 = New G2dPunto(db.cr2_xca1(pcar), 0 + dy)
        fx = db.cr2_val1(pcar)
        stfx = g_dp.UnitaMisura.TestoNumero(Math.Abs(fx), UMisConvenzioni.Tipologia.Forze, UMis.OpzTesto.Predefinito.OpzioniNumero)
        If (fx > 0.0) Then
            dis.AggiungiVettore(p0, New G2dVettore(0.0, alc), True, stfx, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)
        ElseIf (fx < 0.0) Then
            dis.AggiungiVettore(p0, New G2dVettore(0.0, -alc), False, stfx, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)
        End If
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna carico distribuito in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_cond_carico_1(ByVal db As DBTravPrec, ByVal pcar As Integer, ByVal dis As ICadDisegno, ByVal stve As Integer, ByVal stre As Integer, ByVal sttr As Integer, ByVal alc As Double, ByVal dy As Double)
        ' Uniform load: arrows at both ends of the whole beam (from ln3_estremi_xy), labelled with
        ' the absolute value in the line-load unit and joined by a thin band 5 % of the arrow
        ' length thick. For a positive value the band lies at the base, from dy to dy + 0.05·alc;
        ' for a negative one it lies near the top, from dy + 0.95·alc to dy + alc. With alc = 50
        ' that is 0 to 2.5 or 47.5 to 50 above dy. A zero value draws nothing.
        Dim pi, pf As G2dPunto
        Dim fx As Double
        Dim stfx As String
        Dim px As G2dPoligono
        '
        dis.Stili.AttivaStileVettore(stve)
        dis.Stili.AttivaStileRetino(stre)
        dis.Stili.AttivaStileTratto(sttr)
        alc = db.cd3_livello_altezza_carico_(pcar, alc)
        'disegna vettore e retino
        db.ln3_estremi_xy(False, pi, pf)
        fx = db.cr2_val1(pcar)
        stfx = g_dp.UnitaMisura.TestoNumero(Math.Abs(fx), UMisConvenzioni.Tipologia.CarichiLineari, UMis.OpzTesto.Predefinito.OpzioniNumero)
        If (fx > 0.0) Then
            dis.AggiungiVettore(New G2dPunto(pi.x, 0 + dy), New G2dVettore(0.0, alc), True, stfx, G2d.Allineamento.SottoCentro, String.Empty, Color.Black)
            dis.AggiungiVettore(New G2dPunto(pf.x, 0 + dy), New G2dVettore(0.0, alc), True, stfx, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)
            px = New G2dPoligono(4)
            px.Vertice(0) = New G2dPunto(pi.x, 0 + dy)
            px.Vertice(1) = New G2dPunto(pf.x, 0 + dy)
            px.Vertice(2) = New G2dPunto(px.Vertice(1).x, 0 + dy + 0.05 * alc)
            px.Vertice(3) = New G2dPunto(px.Vertice(0).x, 0 + dy + 0.05 * alc)
            dis.AggiungiPoligono(px, String.Empty, Color.Black)
        ElseIf (fx < 0.0) Then
            dis.AggiungiVettore(New G2dPunto(pi.x, 0 + dy), New G2dVettore(0.0, -alc), False, stfx, G2d.Allineamento.SottoCentro, String.Empty, Color.Black)
            dis.AggiungiVettore(New G2dPunto(pf.x, 0 + dy), New G2dVettore(0.0, -alc), False, stfx, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)
            px = New G2dPoligono(4)
            px.Vertice(0) = New G2dPunto(pi.x, 0 + dy + alc)
            px.Vertice(1) = New G2dPunto(pf.x, 0 + dy + alc)
            px.Vertice(2) = New G2dPunto(px.Vertice(1).x, 0 + dy + 0.95 * alc)
            px.Vertice(3) = New G2dPunto(px.Vertice(0).x, 0 + dy + 0.95 * alc)
            dis.AggiungiPoligono(px, String.Empty, Color.Black)
        End If
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna carico trapezoidale in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_cond_carico_2(ByVal db As DBTravPrec, ByVal pcar As Integer, ByVal dis As ICadDisegno, ByVal stve As Integer, ByVal stre As Integer, ByVal sttr As Integer, ByVal alc As Double, ByVal dy As Double)
        ' Trapezoidal load from cr2_xca1 to cr2_xca2: each end arrow is scaled by its value
        ' relative to the larger absolute end value. Example: fxi = 5, fxf = -10 and alc = 40 give
        ' al0 = 20 and al1 = 40, with the second arrow pointing down. When both values are zero,
        ' the scaling divides 0 by 0 and gives NaN, but then no arrow or band is drawn.
        Dim pi, pf As G2dPunto
        Dim fxi, fxf As Double
        Dim px As G2dPoligono
        Dim al0, al1 As Double
        Dim sfxi, sfxf As String
        Dim pfci, pfcf As G2dPunto
        Dim pffi, pfff As G2dPunto
        '
        dis.Stili.AttivaStileVettore(stve)
        dis.Stili.AttivaStileRetino(stre)
        dis.Stili.AttivaStileTratto(sttr)
        alc = db.cd3_livello_altezza_carico_(pcar, alc)
        'disegna vettori e retino
        db.ln3_estremi_xy(False, pi, pf)
        pi.x = db.cr2_xca1(pcar)
        pf.x = db.cr2_xca2(pcar)
        fxi = db.cr2_val1(pcar)
        fxf = db.cr2_val2(pcar)
        al0 = Math.Abs(fxi) * alc / Math.Max(Math.Abs(fxi), Math.Abs(fxf))
        al1 = Math.Abs(fxf) * alc / Math.Max(Math.Abs(fxi), Math.Abs(fxf))
        sfxi = g_dp.UnitaMisura.TestoNumero(Math.Abs(fxi), UMisConvenzioni.Tipologia.CarichiLineari, UMis.OpzTesto.Predefinito.OpzioniNumero)
        sfxf = g_dp.UnitaMisura.TestoNumero(Math.Abs(fxf), UMisConvenzioni.Tipologia.CarichiLineari, UMis.OpzTesto.Predefinito.OpzioniNumero)
        If (fxi > 0.0) Then
            dis.AggiungiVettore(New G2dPunto(pi.x, 0 + dy), New G2dVettore(0.0, al0), True, sfxi, G2d.Allineamento.SottoCentro, String.Empty, Color.Black)
        ElseIf (fxi < 0.0) Then
            dis.AggiungiVettore(New G2dPunto(pi.x, 0 + dy), New G2dVettore(0.0, -al0), False, sfxi, G2d.Allineamento.SottoCentro, String.Empty, Color.Black)
        End If
        If (fxf > 0.0) Then
            dis.AggiungiVettore(New G2dPunto(pf.x, 0 + dy), New G2dVettore(0.0, al1), True, sfxf, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)
        ElseIf (fxf < 0.0) Then
            dis.AggiungiVettore(New G2dPunto(pf.x, 0 + dy), New G2dVettore(0.0, -al1), False, sfxf, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)
        End If
        ' The band joins four points. At each end there is a strip 5 % of that end's arrow long,
        ' at the base for a non-negative value and starting at 95 % of the arrow for a negative
        ' one; a zero end gives a zero-length strip at the base.
        If (fxi <> 0.0 Or fxf <> 0.0) Then
            px = New G2dPoligono(4)
            pfci = Nothing
            pfcf = Nothing
            pffi = Nothing
            pfff = Nothing
            If (fxi >= 0.0) Then
                pfci = New G2dPunto(pi.x, 0 + dy)
                pfcf = pfci.Traslato(0.0, 0.05 * al0)
            ElseIf (fxi < 0.0) Then
                pfci = New G2dPunto(pi.x, 0 + dy + 0.95 * al0)
                pfcf = pfci.Traslato(0.0, 0.05 * al0)
            End If
            If (fxf >= 0.0) Then
                pffi = New G2dPunto(pf.x, 0 + dy)
                pfff = pffi.Traslato(0.0, 0.05 * al1)
            ElseIf (fxf < 0.0) Then
                pffi = New G2dPunto(pf.x, 0 + dy + 0.95 * al1)
                pfff = pffi.Traslato(0.0, 0.05 * al1)
            End If
            px.Vertice(0) = pffi
            px.Vertice(1) = pfci
            px.Vertice(2) = pfcf
            px.Vertice(3) = pfff
            dis.AggiungiPoligono(px, String.Empty, Color.Black)
        End If
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna coppia concentrata in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_cond_carico_3(ByVal db As DBTravPrec, ByVal pcar As Integer, ByVal dis As ICadDisegno, ByVal stte As Integer, ByVal stre As Integer, ByVal sttr As Integer, ByVal alc As Double, ByVal dy As Double)
        ' Concentrated couple: CadDisegniStandard.DisegnaCoppia draws it at cr2_xca1, half the
        ' level height above dy, with the signed value cr2_val1, the moment unit of g_dp, and the
        ' tratto, retino and text styles passed by index.
        Dim p0 As G2dPunto
        Dim mx As Double
        '
        alc = db.cd3_livello_altezza_carico_(pcar, alc)
        p0 = New G2dPunto(db.cr2_xca1(pcar), 0 + 0.5 * alc + dy)
        mx = db.cr2_val1(pcar)
        CadDisegniStandard.DisegnaCoppia(p0, mx, alc, dis, sttr, stre, stte, g_dp.UnitaMisura.UMCoppieEMomenti)
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna i vincoli in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_vincoli(ByVal db As DBTravPrec, ByVal pstep As Integer, ByVal dis As ICadDisegno, ByVal disqu As Boolean, ByVal htra As Double, ByVal dy As Double, ByRef hvin As Double)
        ' Draws the two supports of step pstep and returns in hvin the height used below dy. hvin
        ' starts as the symbol height, a fraction of the beam length from factor 6; with disqu,
        ' the support dimensions are hung under the symbols and their height of 2.5 text heights
        ' is added. Both supports sit at y = p00.y + dy, at the x values from sp3_xapp_sx_ and
        ' sp3_xapp_dx_, with an outline width from factor 21 and fill ParColor(3).
        Dim p00, p99 As G2dPunto
        Dim haq As Double
        Dim sttg As CadStileTratto
        Dim stre As CadStileRetino
        Dim htqu As Double
        '
        db.ln3_estremi_xy(False, p00, p99)
        hvin = (p99.x - p00.x) * g_dp.ParGlo(0).ParDouble(6)
        htqu = 0.0
        'vincoli
        haq = (p99.x - p00.x) * g_dp.ParGlo(0).ParDouble(21)
        sttg = dis.Stili.AggiungiStileTratto(CSng(haq), True)
        sttg.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre = dis.Stili.AggiungiStileRetino(True)
        stre.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        stre.UsaRiempimento = True
        stre.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        stre.Riempimento.Colore = g_dp.ParGlo(0).ParColor(3)
        'disegno vincoli destro e sinistro (a seconda del tipo particolare)
        dis_prop_vincolo(db, db.sp2_PAppSX(pstep), dis, htra, hvin, db.sp3_xapp_sx_(pstep), p00.y + dy)
        dis_prop_vincolo(db, db.sp2_PAppDX(pstep), dis, htra, hvin, db.sp3_xapp_dx_(pstep), p00.y + dy)
        'quotature (tengono conto dei vincoli e sono relativi allo step)
        If ((disqu)) Then
            dis_prop_vincoli_quote(db, pstep, dis, -hvin + dy, htqu)
            hvin += htqu
        End If
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il vicolo in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_vincolo(ByVal db As DBTravPrec, ByVal pvin As Integer, ByVal dis As ICadDisegno, ByVal htra As Double, ByVal hvin As Double, ByVal x As Double, ByVal dy As Double)
        ' Dispatches on ap2_apptip; an unlisted support type draws nothing.
        Select Case (db.ap2_apptip(pvin))
            Case TipoAppoggio.Semplice : dis_prop_vincolo_0(db, pvin, dis, htra, hvin, x, dy)
            Case TipoAppoggio.Ralla : dis_prop_vincolo_1(db, pvin, dis, htra, hvin, x, dy)
            Case TipoAppoggio.Cavo : dis_prop_vincolo_2(db, pvin, dis, htra, hvin, x, dy)
        End Select
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il vicolo semplice in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_vincolo_0(ByVal db As DBTravPrec, ByVal pvin As Integer, ByVal dis As ICadDisegno, ByVal htra As Double, ByVal hvin As Double, ByVal x As Double, ByVal dy As Double)
        ' Simple support: a triangle with its apex at (x, dy) and a base hvin wide, hvin lower.
        ' Example with hvin = 20: apex at dy, base from x - 10 to x + 10 at dy - 20.
        Dim poli As G2dPoligono
        '
        poli = New G2dPoligono(3)
        poli.Vertice(0) = New G2dPunto(x, 0 + dy)
        poli.Vertice(1) = New G2dPunto(x - 0.5 * hvin, -hvin + dy)
        poli.Vertice(2) = New G2dPunto(x + 0.5 * hvin, -hvin + dy)
        dis.AggiungiPoligono(poli, String.Empty, Color.Black)
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il vicolo ralla in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_vincolo_1(ByVal db As DBTravPrec, ByVal pvin As Integer, ByVal dis As ICadDisegno, ByVal htra As Double, ByVal hvin As Double, ByVal x As Double, ByVal dy As Double)
        ' Ralla support: a bar ap2_DisRal long at half the symbol height, a triangle half as wide
        ' as the simple one below it, and two circles of radius 0.5·hvin at the bar ends. Example
        ' with hvin = 20 and ap2_DisRal = 60: the bar runs from x - 30 to x + 30 at dy - 10, the
        ' triangle has its apex at dy - 10 and a base of x ± 5 at dy - 20, and the circles have
        ' radius 10 and are centred at dy - 5.
        Dim dx As Double
        Dim poli As G2dPoligono
        '
        dx = 0.5 * db.ap2_DisRal(pvin)
        dis.AggiungiSegmento(New G2dPunto(x - dx, -0.5 * hvin + dy), New G2dPunto(x + dx, -0.5 * hvin + dy), String.Empty, Color.Black)
        poli = New G2dPoligono(3)
        poli.Vertice(0) = New G2dPunto(x, -0.5 * hvin + dy)
        poli.Vertice(1) = New G2dPunto(x - 0.25 * hvin, -hvin + dy)
        poli.Vertice(2) = New G2dPunto(x + 0.25 * hvin, -hvin + dy)
        dis.AggiungiPoligono(poli, String.Empty, Color.Black)
        dis.AggiungiCerchio(New G2dPunto(x - dx, -0.25 * hvin + dy), 0.5 * hvin, String.Empty, Color.Black)
        dis.AggiungiCerchio(New G2dPunto(x + dx, -0.25 * hvin + dy), 0.5 * hvin, String.Empty, Color.Black)
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il vicolo cavo in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_vincolo_2(ByVal db As DBTravPrec, ByVal pvin As Integer, ByVal dis As ICadDisegno, ByVal htra As Double, ByVal hvin As Double, ByVal x As Double, ByVal dy As Double)
        ' Cavo support: a circle of radius 0.25·hvin at mid-height of the beam (0.5·htra + dy) and
        ' a vertical line from there to the top (htra + dy). Its position depends on htra, the
        ' beam height given by the caller, and only its size on hvin.
        dis.AggiungiCerchio(New G2dPunto(x, 0.5 * htra + dy), 0.25 * hvin, String.Empty, Color.Black)
        dis.AggiungiSegmento(New G2dPunto(x, 0.5 * htra + dy), New G2dPunto(x, htra + dy), String.Empty, Color.Black)
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna le quotature dei vincoli in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_vincoli_quote(ByVal db As DBTravPrec, ByVal pstep As Integer, ByVal dis As ICadDisegno, ByVal dy As Double, ByRef hquo As Double)
        ' Adds up to three horizontal dimensions along the support line and returns their height
        ' hquo = 2.5·atx, where atx is a fraction of the beam length from factor 1 with a floor of
        ' 1. The dimensions are: beam start to left support when sp2_XAppSX is positive, left to
        ' right support when the left lies before the right, and right support to beam end when
        ' sp2_XAppDX is positive. Example: a beam from 0 to 3000 with supports at 50 and 2950
        ' gives 0–50, 50–2950 and 2950–3000.
        Dim p00, p99 As G2dPunto
        Dim atx As Single
        Dim qus As CadStileQuota
        Dim p0, p1, dim1 As G2dPunto
        '
        db.ln3_estremi_xy(False, p00, p99)
        atx = Math.Max(CSng(g_dp.ParGlo(0).ParDouble(1) * (p99.x - p00.x)), 1.0F)
        'stile quota
        qus = dis.Stili.AggiungiStileQuota(atx, "Arial", True)
        qus.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        qus.DisegnaSoloTesto = False
        qus.Testo.Altezza = atx
        qus.NumeroDecimali = 1
        qus.DimensioniPuntaFreccia = qus.Testo.Altezza * 0.15F
        qus.StilePuntaFreccia = Cad.TipoPuntaFreccia.ObliquoA
        qus.LunghezzaMaxEstensione = qus.Testo.Altezza
        hquo = 2.5 * atx
        'prima quota
        If (db.sp2_XAppSX(pstep) > 0.0) Then
            ' ln3_estremi_xy is called again before each dimension, so p0 and p1 start from the
            ' beam ends every time, with only the needed coordinates then overwritten.
            db.ln3_estremi_xy(False, p0, p1)
            p1.x = db.sp3_xapp_sx_(pstep)
            p0.y += dy
            p1.y = p0.y
            dim1 = G2d.PuntoMedio(p0, p1, 0.5)
            dim1.y -= hquo
            dis.AggiungiQuota(p0, p1, dim1, Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)
        End If
        'seconda/terza quota: imposta quote appoggi
        If (db.sp3_xapp_sx_(pstep) < db.sp3_xapp_dx_(pstep)) Then
            db.ln3_estremi_xy(False, p0, p1)
            p0.x = db.sp3_xapp_sx_(pstep)
            p1.x = db.sp3_xapp_dx_(pstep)
            p0.y += dy
            p1.y = p0.y
            dim1 = G2d.PuntoMedio(p0, p1, 0.5)
            dim1.y -= hquo
            dis.AggiungiQuota(p0, p1, dim1, Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)
        End If
        'Quarta quota
        If (db.sp2_XAppDX(pstep) > 0.0) Then
            db.ln3_estremi_xy(False, p0, p1)
            p0.x = db.sp3_xapp_dx_(pstep)
            p0.y += dy
            p1.y = p0.y
            dim1 = G2d.PuntoMedio(p0, p1, 0.5)
            dim1.y -= hquo
            dis.AggiungiQuota(p0, p1, dim1, Cad.TipoQuota.Orizzontale, G2d.Allineamento.SopraCentro, String.Empty, Color.Black)
        End If
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il diagramma delle sollecitazioni variabili in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_diagsoll_sol_cond(ByVal db As DBTravPrec, ByVal pcond As Integer, ByVal pstep0 As Integer, ByVal pstep1 As Integer, ByVal dis As ICadDisegno, ByVal dispr As Boolean, ByVal dy As Double, ByRef htot As Double)
        ' Draws the force diagrams of a condition over a step range, one per type in
        ' so3_lista_soll_(0), stacked downwards; with no types, htot is 0 and nothing is drawn.
        ' Each diagram takes alt0 + hzz + hxx, all fractions of the beam length (factors 23, 7 and
        ' 8), and the i-th sits at dy - (i+1) times that. Example: a length of 3000 and factors
        ' 0.005, 0.02 and 0.01 give 15 + 60 + 30 = 105, so two types occupy 210, at dy - 105 and
        ' dy - 210.
        Dim p0, p1 As G2dPunto
        Dim hzz As Single
        Dim hxx As Double
        Dim alt0, ald As Double
        Dim lso() As TipoSollecitazione
        Dim tdia() As Integer
        Dim sofle() As String
        '
        lso = db.so3_lista_soll_(0)
        If (lso.Length <= 0) Then
            htot = 0
            Exit Sub
        End If
        db.ln3_estremi_xy(False, p0, p1)
        hzz = CSng(g_dp.ParGlo(0).ParDouble(7) * (p1.x - p0.x))
        hxx = g_dp.ParGlo(0).ParDouble(8) * (p1.x - p0.x)
        alt0 = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(23)
        'imposta altezz complessiva
        htot = (alt0 + hzz + hxx) * lso.Length
        'verifiche su singola condizione
        ReDim tdia(-1) : ReDim sofle(-1)
        ald = 0.0#
        For i = 0 To lso.Length - 1
            ald -= (alt0 + hzz + hxx)
            ' tdia lists the diagrams for this condition, step range and type, and sofle holds
            ' their captions from so3_testi_cond_.
            tdia = db.so3_lista_diag_da_cond_(pcond, pstep0, pstep1, lso(i))
            sofle = db.so3_testi_cond_(pcond, pstep0, pstep1, lso(i), tdia)
            dis_prop_diagsoll(db, tdia, sofle, lso(i), dis, hzz, hxx, dispr, dy + ald)
        Next i
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il diagramma delle sollecitazioni variabili in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_diagsoll_def_cond(ByVal db As DBTravPrec, ByVal pcond As Integer, ByVal pstep0 As Integer, ByVal pstep1 As Integer, ByVal dis As ICadDisegno, ByVal dispr As Boolean, ByVal dy As Double, ByRef htot As Double)
        ' Same as dis_prop_diagsoll_sol_cond, but for the types of so3_lista_soll_(1), the list
        ' that the callers draw after the force diagrams.
        Dim p0, p1 As G2dPunto
        Dim hzz As Single
        Dim hxx As Double
        Dim alt0, ald As Double
        Dim lso() As TipoSollecitazione
        Dim tdia() As Integer
        Dim sofle() As String
        '
        lso = db.so3_lista_soll_(1)
        If (lso.Length <= 0) Then
            htot = 0
            Exit Sub
        End If
        db.ln3_estremi_xy(False, p0, p1)
        hzz = CSng(g_dp.ParGlo(0).ParDouble(7) * (p1.x - p0.x))
        hxx = g_dp.ParGlo(0).ParDouble(8) * (p1.x - p0.x)
        alt0 = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(23)
        'imposta altezza complessiva
        htot = (alt0 + hzz + hxx) * lso.Length
        'verifiche su singola condizione
        ReDim tdia(-1) : ReDim sofle(-1)
        ald = 0.0#
        For i = 0 To lso.Length - 1
            ald -= (alt0 + hzz + hxx)
            tdia = db.so3_lista_diag_da_cond_(pcond, pstep0, pstep1, lso(i))
            sofle = db.so3_testi_cond_(pcond, pstep0, pstep1, lso(i), tdia)
            dis_prop_diagsoll(db, tdia, sofle, lso(i), dis, hzz, hxx, dispr, dy + ald)
        Next i
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il diagramma delle sollecitazioni variabili in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_diagsoll_sol_caso(ByVal db As DBTravPrec, ByVal pcas As Integer, ByVal dis As ICadDisegno, ByVal dispr As Boolean, ByVal distd As Boolean, ByVal dy As Double, ByRef htot As Double)
        ' Force diagrams of a case, laid out as for a condition but with the diagram list from
        ' so3_lista_diag_da_caso_aut_ and no captions (sofle Nothing). With distd, each diagram
        ' also gets a description box at its own y.
        Dim p0, p1 As G2dPunto
        Dim hzz As Single
        Dim hxx As Double
        Dim alt0, ald As Double
        Dim lso() As TipoSollecitazione
        Dim tdia() As Integer
        Dim sofle() As String
        '
        lso = db.so3_lista_soll_(0)
        If (lso.Length <= 0) Then
            htot = 0
            Exit Sub
        End If
        db.ln3_estremi_xy(False, p0, p1)
        hzz = CSng(g_dp.ParGlo(0).ParDouble(7) * (p1.x - p0.x))
        hxx = g_dp.ParGlo(0).ParDouble(8) * (p1.x - p0.x)
        alt0 = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(23)
        'calcolo altezza complessiva
        htot = (alt0 + hzz + hxx) * lso.Length
        'verifiche su singola condizione
        ReDim tdia(-1) : ReDim sofle(-1)
        ald = 0.0#
        For i = 0 To lso.Length - 1
            ald -= (alt0 + hzz + hxx)
            tdia = db.so3_lista_diag_da_caso_aut_(pcas, lso(i))
            sofle = Nothing
            dis_prop_diagsoll(db, tdia, sofle, lso(i), dis, hzz, hxx, dispr, dy + ald)
            If (distd) Then dis_prop_diagsoll_caso_desc(db, dis, dy + ald, hxx, hzz, pcas, lso(i))
        Next i
        '
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il diagramma delle sollecitazioni variabili in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_diagsoll_def_caso(ByVal db As DBTravPrec, ByVal pcas As Integer, ByVal dis As ICadDisegno, ByVal dispr As Boolean, ByVal distd As Boolean, ByVal dy As Double, ByRef htot As Double)
        ' Case counterpart for the types of so3_lista_soll_(1), with the same layout and the same
        ' optional descriptions.
        Dim p0, p1 As G2dPunto
        Dim hzz As Single
        Dim hxx As Double
        Dim alt0, ald As Double
        Dim lso() As TipoSollecitazione
        Dim tdia() As Integer
        Dim sofle() As String
        '
        lso = db.so3_lista_soll_(1)
        If (lso.Length <= 0) Then
            htot = 0
            Exit Sub
        End If
        db.ln3_estremi_xy(False, p0, p1)
        hzz = CSng(g_dp.ParGlo(0).ParDouble(7) * (p1.x - p0.x))
        hxx = g_dp.ParGlo(0).ParDouble(8) * (p1.x - p0.x)
        alt0 = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(23)
        'imposta altezza complessiva
        htot = (alt0 + hzz + hxx) * lso.Length
        'verifiche su singola condizione
        ReDim tdia(-1) : ReDim sofle(-1)
        ald = 0.0#
        For i = 0 To lso.Length - 1
            ald -= (alt0 + hzz + hxx)
            tdia = db.so3_lista_diag_da_caso_aut_(pcas, lso(i))
            sofle = Nothing
            dis_prop_diagsoll(db, tdia, sofle, lso(i), dis, hzz, hxx, dispr, dy + ald)
            If (distd) Then dis_prop_diagsoll_caso_desc(db, dis, dy + ald, hxx, hzz, pcas, lso(i))
        Next i
        '
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna la descrizione dei diagrammi dei diagrammi delle sollecitazioni variabili in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_diagsoll_caso_desc(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal dy As Double, ByVal ald As Double, ByVal alt As Double, ByVal pcas As Integer, ByVal tsol As TipoSollecitazione)
        ' Writes the description of one case diagram to the right of the beam end. At dy + ald it
        ' adds a status box saying whether the calculation has run: green when ve2_nropro is
        ' positive, grey otherwise. The callers pass hxx as ald and hzz as alt, so the description
        ' box is hxx high and the status box hzz high. The coloured style is added before the
        ' description box, and a second plain style is added just before the status box.
        Dim purs As CadStileTesto
        Dim p0, p1 As G2dPunto
        Dim adisi, htdies, marsx As Double
        Dim pdies As G2dPunto
        Dim marg As G2d.MarginiRett
        Dim stes As String
        Dim nrig As Integer
        '
        db.ln3_estremi_xy(False, p0, p1)
        adisi = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(19)
        'crea stile testo
        purs = dis.Stili.AggiungiStileTesto(CSng(adisi), "Arial", True)
        purs.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        If (g_dp.ParGlo(0).ParBoolean(1)) Then
            purs.UsaSfondo = True
            purs.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
            purs.RiempimentoSfondo.Colore = db.cs3_colore_(pcas, 0.5F)
            purs.UsaBordo = True
            purs.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
            purs.RiempimentoBordo.Colore = db.cs3_colore_(pcas)
        End If
        stes = String.Empty
        nrig = 0
        dis_prop_diagsoll_caso_crea_testo(db, pcas, tsol, stes, nrig)
        pdies = p0.Traslato(p1.x - p0.x + adisi, dy)
        marsx = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(32)
        If nrig > 0 Then
            marg = G2d.MarginiRett.Zero
            marg.Sinistro = 0.025 * marsx
            marg.Destro = 0.025 * marsx
            marg.Superiore = 0.025 * marsx
            marg.Inferiore = 0.025 * marsx
            dis.AggiungiCasellaTesto(pdies, marsx, ald, stes, 0, G2d.Allineamento.SopraSinistra, Cad.MCAdattamento.Nessuno, marg, String.Empty, Color.Black)
        End If
        ' xh starts at 2 and becomes 0 once verification abscissae exist (ve2_nropro > 0); it
        ' selects the status message below.
        Dim xh As Integer
        'caso non calcolato
        xh = 2
        'caso calcolato
        If db.ve2_nropro > 0 Then xh = 0
        '
        pdies = p0.Traslato(p1.x - p0.x + adisi, dy + ald)
        '
        htdies = g_dp.ParGlo(0).ParDouble(32) * (p1.x - p0.x)
        purs = dis.Stili.AggiungiStileTesto(CSng(adisi), "Arial", True)
        purs.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        'scrittura diagrammi
        Select Case xh
            Case 0
                dis.AggiungiCasellaTesto(pdies, htdies, alt, _
                                         "CALCOLO ESEGUITO", 0, G2d.Allineamento.SopraCentro, Cad.MCAdattamento.Nessuno, _
                                         G2d.MarginiRett.Zero, String.Empty, Color.Green)
            Case Else
                dis.AggiungiCasellaTesto(pdies, htdies, alt, _
                                         "CALCOLO NON ESEGUITO", 0, G2d.Allineamento.SopraCentro, Cad.MCAdattamento.Nessuno, _
                                         G2d.MarginiRett.Zero, String.Empty, Color.Gray)
        End Select
        '
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna la descrizione dei diagrammi dei diagrammi delle sollecitazioni variabili in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_diagsoll_caso_crea_testo(ByVal db As DBTravPrec, ByVal pcas As Integer, ByVal tsol As TipoSollecitazione, ByRef stes As String, ByRef nrig As Integer)
        ' Caption of a case diagram: the diagram title, the case label, an optional case
        ' description, the step label and an optional step description, with nrig counting them
        ' from 1.
        stes = db.so3_diag_titolo_(tsol, False)
        nrig = 1
        '
        stes &= Environment.NewLine
        stes &= "Caso: " & db.cs3_etichetta_caso_(pcas, True)
        nrig += 1
        If (db.cs2_descr(pcas).Length > 0) Then
            stes &= Environment.NewLine
            stes &= "Descrizione Caso: " & db.cs2_descr(pcas)
            nrig += 1
        End If
        stes &= Environment.NewLine
        stes &= String.Format("Step: {0}", db.sp3_etichetta_step_(db.cs2_pstep(pcas), True))
        nrig += 1
        If (db.sp2_descr(db.cs2_pstep(pcas)).Length > 0) Then
            stes &= Environment.NewLine
            stes &= "Descrizione Step: " & db.sp2_descr(db.cs2_pstep(pcas))
            nrig += 1
        End If
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il diagramma delle sollecitazioni variabili in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_diagsoll(ByVal db As DBTravPrec, ByVal pdgr() As Integer, ByVal tdgr() As String, ByVal tsol As TipoSollecitazione, ByVal dis As ICadDisegno, ByVal alt As Double, ByVal ald As Double, ByVal dispr As Boolean, ByVal dy As Double)
        ' The diagram itself is a PrxDiagSoll element built from the diagram indices pdgr, their
        ' captions tdgr (which may be Nothing), the type, the two heights alt and ald, dispr and
        ' the offset dy.
        dis.AggiungiElemento(New PrxDiagSoll(db, pdgr, tdgr, tsol, alt, ald, dispr, dy))
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il diagramma delle sollecitazioni resistenti associati a caso in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_diagveri_res_caso(ByVal db As DBTravPrec, ByVal pcas As Integer, ByVal ldgs() As TipoSollecitazione, ByVal odia As OpzDiagrammi, ByVal dis As ICadDisegno, ByVal dispr As Boolean, ByVal distd As Boolean, ByVal dy As Double, ByRef htot As Double)
        ' Draws the resistance diagrams of a case for the types in ldgs that odia.Res enables for
        ' the case type, stacked downwards from dy. htot counts only the diagrams actually drawn
        ' and is 0 for an empty list. Example with three types of height h where the middle one is
        ' disabled: the other two sit at dy - h and dy - 2h, and htot = 2h.
        Dim p0, p1 As G2dPunto
        Dim hzz As Single
        Dim hxx As Double
        Dim alt0, ald As Double
        '
        If (ldgs.Length <= 0) Then htot = 0 : Exit Sub
        db.ln3_estremi_xy(False, p0, p1)
        hzz = CSng(g_dp.ParGlo(0).ParDouble(7) * (p1.x - p0.x))
        hxx = g_dp.ParGlo(0).ParDouble(8) * (p1.x - p0.x)
        alt0 = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(23)
        'calcolo altezza complessiva
        htot = 0.0#
        ald = dy
        For i = 0 To ldgs.Length - 1
            If Not odia.Res(ldgs(i), db.cs2_tipo(pcas)) Then Continue For
            htot += (alt0 + hzz + hxx)
            ald -= (alt0 + hzz + hxx)
            dis_prop_diagres(db, pcas, ldgs(i), odia, dis, hzz, hxx, dispr, ald)
            If (distd) Then dis_prop_diagveri_res_caso_desc(db, dis, ald, hxx, hzz, pcas, ldgs(i))
        Next i
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna la descrizione del diagramma delle sollecitazioni resistenz associate a caso
    'in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_diagveri_res_caso_desc(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal dy As Double, ByVal ald As Double, ByVal alt As Double, ByVal pcas As Integer, ByVal tsol As TipoSollecitazione)
        ' Description and check status of one resistance diagram. vert stays 2 unless the
        ' calculation has run and the MomZ or TagY check for the case was executed; it is then 0
        ' if the check passed and 1 if it failed, while other types keep 2. With ParBoolean(1)
        ' set, the description border is red for 1, green for 0, and the case colour for 2. The
        ' status box reads CALCOLO NON ESEGUITO when ve2_nropro is not positive, and otherwise the
        ' message for vert.
        Dim p0, p1 As G2dPunto
        Dim adisi, htdies As Double
        Dim pdies As G2dPunto
        Dim stes As String
        Dim nrig As Integer
        Dim purs As CadStileTesto
        Dim marg As G2d.MarginiRett
        Dim vert As Integer
        '
        'vert=0 verifica superata
        '     1 verifica non superata
        '     2 verifica non necesseria
        vert = 2
        If db.ve2_nropro > 0 Then
            Select Case tsol
                Case TipoSollecitazione.MomZ
                    If db.ve3_verifica_mz_eseguita_(pcas) Then
                        vert = 0
                        If Not db.ve3_verifica_mz_ok_(pcas) Then vert = 1
                    End If
                Case TipoSollecitazione.TagY
                    If db.ve3_verifica_vy_eseguita_(pcas) Then
                        vert = 0
                        If Not db.ve3_verifica_vy_ok_(pcas) Then vert = 1
                    End If
            End Select
        End If

        db.ln3_estremi_xy(False, p0, p1)
        adisi = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(19)
        'crea stile testo descrizioni
        purs = dis.Stili.AggiungiStileTesto(CSng(adisi), "Arial", True)
        purs.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        If (g_dp.ParGlo(0).ParBoolean(1)) Then
            purs.UsaSfondo = True
            purs.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
            purs.RiempimentoSfondo.Colore = db.cs3_colore_(pcas, 0.5F)
            purs.UsaBordo = True
            purs.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
            If vert = 1 Then
                purs.RiempimentoBordo.Colore = Color.Red
            ElseIf vert = 0 Then
                purs.RiempimentoBordo.Colore = Color.Green
            Else
                purs.RiempimentoBordo.Colore = db.cs3_colore_(pcas)
            End If
        End If
        stes = String.Empty
        nrig = 0
        dis_prop_diagveri_res_caso_crea_testo(db, pcas, tsol, stes, nrig)
        pdies = p0.Traslato(p1.x - p0.x + adisi, dy)
        htdies = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(32)
        If nrig > 0 Then
            marg = G2d.MarginiRett.Zero
            marg.Sinistro = 0.025 * htdies
            marg.Destro = 0.025 * htdies
            marg.Superiore = 0.025 * htdies
            marg.Inferiore = 0.025 * htdies
            dis.AggiungiCasellaTesto(pdies, htdies, ald, stes, 0, G2d.Allineamento.SopraSinistra, Cad.MCAdattamento.Nessuno, marg, String.Empty, Color.Black)
        End If
        '
        pdies = p0.Traslato(p1.x - p0.x + adisi, dy + ald)
        htdies = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(32)
        purs = dis.Stili.AggiungiStileTesto(CSng(adisi), "Arial", True)
        purs.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        If db.ve2_nropro <= 0 Then
            dis.AggiungiCasellaTesto(pdies, htdies, alt, _
                                   "CALCOLO NON ESEGUITO", 0, G2d.Allineamento.SopraCentro, Cad.MCAdattamento.Nessuno, _
                                   G2d.MarginiRett.Zero, String.Empty, Color.Gray)
        Else
            Select Case vert
                Case 0
                    dis.AggiungiCasellaTesto(pdies, htdies, alt, _
                                           "VERIFICA SUPERATA", 0, G2d.Allineamento.SopraCentro, Cad.MCAdattamento.Nessuno, _
                                           G2d.MarginiRett.Zero, String.Empty, Color.Green)
                Case 1
                    dis.AggiungiCasellaTesto(pdies, htdies, alt, _
                                           "VERIFICA NON SUPERATA", 0, G2d.Allineamento.SopraCentro, Cad.MCAdattamento.Nessuno, _
                                           G2d.MarginiRett.Zero, String.Empty, Color.Red)
                Case Else
                    dis.AggiungiCasellaTesto(pdies, htdies, alt, _
                                           "VERIFICA NON NECESSARIA", 0, G2d.Allineamento.SopraCentro, Cad.MCAdattamento.Nessuno, _
                                           G2d.MarginiRett.Zero, String.Empty, Color.Gray)
            End Select
        End If
        '
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna la descrizione del diagramma delle sollecitazioni resistenz associate a caso
    'in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_diagveri_res_caso_crea_testo(ByVal db As DBTravPrec, ByVal pcas As Integer, ByVal tsol As TipoSollecitazione, ByRef stes As String, ByRef nrig As Integer)
        ' Caption of a resistance diagram: the title, an empty line, the case heading and label
        ' with any case description in brackets on the same line, the step heading and label, and
        ' the step description under its own heading when there is one.
        stes = db.so3_diag_titolo_(tsol, False)
        nrig = 1
        '
        stes &= Environment.NewLine
        nrig += 1
        stes &= Environment.NewLine
        stes &= " --- Caso:"
        nrig += 1
        stes &= Environment.NewLine
        stes &= "     " & db.cs3_etichetta_caso_(pcas, True)
        If (db.cs2_descr(pcas).Length > 0) Then
            stes &= " (" & db.cs2_descr(pcas) & ")"
        End If
        nrig += 1
        stes &= Environment.NewLine
        stes &= " --- Step:"
        nrig += 1
        stes &= Environment.NewLine
        stes &= "     " & db.sp3_etichetta_step_(db.cs2_pstep(pcas), True)
        nrig += 1
        If (db.sp2_descr(db.cs2_pstep(pcas)).Length > 0) Then
            stes &= Environment.NewLine
            stes &= " --- Descrizione Step:"
            nrig += 1
            stes &= Environment.NewLine
            stes &= "     " & db.sp2_descr(db.cs2_pstep(pcas))
            nrig += 1
        End If
    End Sub
    '-------------------------------------------------------------------------------
    'Funzione che restituisce una bitmap con il diagramma delle sollecitazioni resistenti in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Function img_prop_diagveri_res_caso(ByVal db As DBTravPrec, ByVal pcas As Integer, ByVal ldgs() As TipoSollecitazione, _
                                               ByVal odia As OpzDiagrammi, ByVal dispr As Boolean, ByVal distd As Boolean, _
                                               ByVal dimpix As Integer, ByVal colsf As Color) As Bitmap
        ' Image of the resistance diagrams of one case, starting at dy 0; the total height
        ' returned is not used.
        Dim dis As CadDisegno
        Dim htot As Double = 0
        '
        dis = New CadDisegno()
        '
        dis.ColoreSfondo = colsf
        dis_prop_diagveri_res_caso(db, pcas, ldgs, odia, dis, dispr, distd, 0, htot)
        '
        img_prop_diagveri_res_caso = ImmagineBitmap(dis, dimpix)
        '
    End Function
    '-------------------------------------------------------------------------------
    'Procedura che salva immagine su file col diagramma delle sollecitazioni resistenz associate a caso
    'in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub file_prop_diagveri_res_caso(ByVal nf As String, ByVal db As DBTravPrec, ByVal pcas As Integer, ByVal ldgs() As TipoSollecitazione, _
                                           ByVal odia As OpzDiagrammi, ByVal dispr As Boolean, ByVal distd As Boolean, ByVal dimpix As Integer, ByVal colsf As Color)
        ' Saves the resistance-diagram image as JPEG and disposes it in the Finally.
        Dim bmp As Bitmap
        '
        bmp = img_prop_diagveri_res_caso(db, pcas, ldgs, odia, dispr, distd, dimpix, colsf)
        Try
            bmp.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        Finally
            bmp.Dispose()
        End Try
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il diagramma delle tensioni 
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_diagveri_tens_step(ByVal db As DBTravPrec, ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal ldgt As TipoDiagrammaTensione, ByVal odia As OpzDiagrammi, ByVal dis As ICadDisegno, ByVal dispr As Boolean, ByVal distd As Boolean, ByVal dy As Double, ByRef htot As Double)
        ' Draws one stress diagram of type ldgt for step pstep and combination tcas, of height
        ' alt0 + hzz + hxx, just below dy, and returns that height. ldgt is passed to the
        ' description both as the type whose check is read and as the type captioned.
        Dim p0, p1 As G2dPunto
        Dim hzz As Single
        Dim hxx As Double
        Dim alt0, ald As Double
        '
        db.ln3_estremi_xy(False, p0, p1)
        hzz = CSng(g_dp.ParGlo(0).ParDouble(7) * (p1.x - p0.x))
        hxx = g_dp.ParGlo(0).ParDouble(8) * (p1.x - p0.x)
        alt0 = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(23)
        'imposta altezz complessiva
        htot = alt0 + hzz + hxx
        'verifiche su singola condizione
        ald = dy - (alt0 + hzz + hxx)
        dis_prop_diagten(db, pstep, tcas, ldgt, odia, dis, hzz, hxx, dispr, ald)
        If (distd) Then
            dis_prop_diagveri_tens_step_desc(db, dis, ald, hxx, hzz, pstep, ldgt, tcas, ldgt)
        End If
        '
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna la descrizione del diagramma delle tensioni associate a caso
    'in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_diagveri_tens_step_desc(ByVal db As DBTravPrec, ByVal dis As ICadDisegno, ByVal dy As Double, ByVal ald As Double, ByVal alt As Double, _
                                                 ByVal pstep As Integer, ByVal tten As TipoDiagrammaTensione, ByVal tcas As TipoCaso, ByVal tdgt As TipoDiagrammaTensione)
        ' Same layout as dis_prop_diagveri_res_caso_desc. The check is read from
        ' ve3_verifica_tens_eseguita_ and ve3_verifica_tens_ok_ for the type, combination and
        ' step, and the colours come from the step rather than from a case.
        Dim p0, p1 As G2dPunto
        Dim adisi, htdies As Double
        Dim pdies As G2dPunto
        Dim stes As String
        Dim nrig As Integer
        Dim purs As CadStileTesto
        Dim marg As G2d.MarginiRett
        Dim vert As Integer
        '
        'vert=0 verifica superata
        '     1 verifica non superata
        '     2 verifica non necesseria
        vert = 2
        If db.ve2_nropro > 0 AndAlso db.ve3_verifica_tens_eseguita_(tten, tcas, pstep) Then
            vert = 0
            If Not db.ve3_verifica_tens_ok_(tten, tcas, pstep) Then vert = 1
        End If
        '
        db.ln3_estremi_xy(False, p0, p1)
        adisi = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(19)
        'crea stile testo descrizioni
        purs = dis.Stili.AggiungiStileTesto(CSng(adisi), "Arial", True)
        purs.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        If (g_dp.ParGlo(0).ParBoolean(1)) Then
            purs.UsaSfondo = True
            purs.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
            purs.RiempimentoSfondo.Colore = db.sp3_colore_(pstep, 0.5F)
            purs.UsaBordo = True
            purs.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
            If vert = 1 Then
                purs.RiempimentoBordo.Colore = Color.Red
            ElseIf vert = 0 Then
                purs.RiempimentoBordo.Colore = Color.Green
            Else
                purs.RiempimentoBordo.Colore = db.sp3_colore_(pstep)
            End If
        End If
        stes = String.Empty
        nrig = 0
        dis_prop_diagveri_tens_step_crea_testo(db, pstep, tcas, tdgt, stes, nrig)
        pdies = p0.Traslato(p1.x - p0.x + adisi, dy)
        htdies = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(32)
        If nrig > 0 Then
            marg = G2d.MarginiRett.Zero
            marg.Sinistro = 0.025 * htdies
            marg.Destro = 0.025 * htdies
            marg.Superiore = 0.025 * htdies
            marg.Inferiore = 0.025 * htdies
            dis.AggiungiCasellaTesto(pdies, htdies, ald, stes, 0, G2d.Allineamento.SopraSinistra, Cad.MCAdattamento.Nessuno, marg, String.Empty, Color.Black)
        End If
        '
        pdies = p0.Traslato(p1.x - p0.x + adisi, dy + ald)
        htdies = (p1.x - p0.x) * g_dp.ParGlo(0).ParDouble(32)
        purs = dis.Stili.AggiungiStileTesto(CSng(adisi), "Arial", True)
        purs.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        If db.ve2_nropro <= 0 Then
            dis.AggiungiCasellaTesto(pdies, htdies, alt, _
                                     "CALCOLO NON ESEGUITO", 0, G2d.Allineamento.SopraCentro, Cad.MCAdattamento.Nessuno, _
                                     G2d.MarginiRett.Zero, String.Empty, Color.Gray)
        Else
            Select Case vert
                Case 0
                    dis.AggiungiCasellaTesto(pdies, htdies, alt, _
                                             "VERIFICA SUPERATA", 0, G2d.Allineamento.SopraCentro, Cad.MCAdattamento.Nessuno, _
                                             G2d.MarginiRett.Zero, String.Empty, Color.Green)
                Case 1
                    dis.AggiungiCasellaTesto(pdies, htdies, alt, _
                                             "VERIFICA NON SUPERATA", 0, G2d.Allineamento.SopraCentro, Cad.MCAdattamento.Nessuno, _
                                             G2d.MarginiRett.Zero, String.Empty, Color.Red)
                Case Else
                    dis.AggiungiCasellaTesto(pdies, htdies, alt, _
                                             "VERIFICA NON NECESSARIA", 0, G2d.Allineamento.SopraCentro, Cad.MCAdattamento.Nessuno, _
                                             G2d.MarginiRett.Zero, String.Empty, Color.Gray)
            End Select
        End If
        '
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna la descrizione del diagramma delle tensioni associate a caso
    'in proprietà Trave
    '-------------------------------------------------------------------------------
    Private Sub dis_prop_diagveri_tens_step_crea_testo(ByVal db As DBTravPrec, ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal tdgt As TipoDiagrammaTensione, ByRef stes As String, ByRef nrig As Integer)
        ' Caption: the diagram title, a blank line, then the combination, the step and the
        ' optional step description, each under a "---" heading. The blank line is not counted in
        ' nrig, which only needs to be positive.
        stes = db.ve3_diag_titolo_(tdgt, False)
        nrig = 1
        '
        stes &= Environment.NewLine & Environment.NewLine
        stes &= "--- Combinazione:"
        nrig += 1
        stes &= Environment.NewLine
        stes &= "    " & db.cs3_testo_esteso_tipo_(tcas)
        nrig += 1
        stes &= Environment.NewLine
        stes &= "--- Step:"
        nrig += 1
        stes &= Environment.NewLine
        stes &= "    " & db.sp3_etichetta_step_(pstep, True)
        nrig += 1
        If (db.sp2_descr(pstep).Length > 0) Then
            stes &= Environment.NewLine
            stes &= "--- Descrizione Step:"
            nrig += 1
            stes &= Environment.NewLine
            stes &= "    " & db.sp2_descr(pstep)
            nrig += 1
        End If
    End Sub
    '-------------------------------------------------------------------------------
    'Funzione che restituisce una bitmap con il diagramma delle sollecitazioni resistenti in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Function img_prop_diagveri_tens_step(ByVal db As DBTravPrec, ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal ldgt As TipoDiagrammaTensione, _
                                                ByVal odia As OpzDiagrammi, ByVal dispr As Boolean, ByVal distd As Boolean, _
                                                ByVal dimpix As Integer, ByVal colsf As Color) As Bitmap
        ' Image of one stress diagram, starting at dy 0; the total height returned is not used.
        Dim dis As CadDisegno
        Dim htot As Double = 0
        '
        dis = New CadDisegno()
        '
        dis.ColoreSfondo = colsf
        dis_prop_diagveri_tens_step(db, pstep, tcas, ldgt, odia, dis, dispr, distd, 0, htot)
        '
        img_prop_diagveri_tens_step = ImmagineBitmap(dis, dimpix)
        '
    End Function
    '-------------------------------------------------------------------------------
    'Procedura che salva immagine su file col diagramma delle sollecitazioni resistenz associate a caso
    'in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub file_prop_diagveri_tens_step(ByVal nf As String, ByVal db As DBTravPrec, ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal ldgt As TipoDiagrammaTensione, _
                                           ByVal odia As OpzDiagrammi, ByVal dispr As Boolean, ByVal distd As Boolean, ByVal dimpix As Integer, ByVal colsf As Color)
        ' Saves the stress-diagram image as JPEG and disposes it in the Finally.
        Dim bmp As Bitmap
        '
        bmp = img_prop_diagveri_tens_step(db, pstep, tcas, ldgt, odia, dispr, distd, dimpix, colsf)
        Try
            bmp.Save(nf, System.Drawing.Imaging.ImageFormat.Jpeg)
        Finally
            bmp.Dispose()
        End Try
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il diagramma delle sollecitazioni resistenti in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_diagres(ByVal db As DBTravPrec, ByVal pcas As Integer, ByVal tsol As TipoSollecitazione, ByVal odia As OpzDiagrammi, ByVal dis As ICadDisegno, ByVal alt As Double, ByVal ald As Double, ByVal dispr As Boolean, ByVal dy As Double)
        ' The resistance diagram is a PrxDiagRes element that carries the drawing options odia
        ' with it.
        dis.AggiungiElemento(New PrxDiagRes(db, pcas, tsol, odia, alt, ald, dispr, dy))
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il diagramma delle tensioni in proprietà Trave
    '-------------------------------------------------------------------------------
    Friend Sub dis_prop_diagten(ByVal db As DBTravPrec, ByVal pstep As Integer, ByVal tcas As TipoCaso, ByVal tten As TipoDiagrammaTensione, ByVal odia As OpzDiagrammi, ByVal dis As ICadDisegno, ByVal alt As Double, ByVal ald As Double, ByVal dispr As Boolean, ByVal dy As Double)
        ' The stress diagram is a PrxDiagTens element for the given step, combination and stress
        ' type.
        dis.AggiungiElemento(New PrxDiagTens(db, pstep, tcas, tten, odia, alt, ald, dispr, dy))
    End Sub

#End Region

#End Region

#Region "Disegni - Trave 3D"

    '-------------------------------------------------------------------------------
    'Procedura che disegna la trave 3D
    '-------------------------------------------------------------------------------
    Friend Sub dis_3d_trave(ByVal db As DBTravPrec, ByVal pstep As Integer, ByVal sce As DirXScena, _
                            ByVal trasp As Boolean, ByVal bord As Boolean, ByVal testi As Boolean)
        ' Builds the 3D beam for step pstep: cables and bars first, then each segment as an
        ' extrusion between its end sections, then a support at each end. precav, from
        ' co3_presente_, decides whether the cast-in-place contour is extruded too, and the same
        ' flag is passed to ln3_estremi_y for the height range. Each support is 0.2 of that range
        ' high.
        Dim i As Integer
        Dim ymin, ymax As Double
        '
        dis_3d_cavi(db, sce)
        dis_3d_ferri(db, sce)
        Dim precav As Boolean = db.co3_presente_(pstep, False)
        For i = 0 To db.ln2_ninter - 1
            dis_3d_concio(db, i, sce, precav, trasp, bord)
        Next i
        db.ln3_estremi_y(precav, ymin, ymax)
        dis_3d_vincolo(db, pstep, db.sp2_PAppSX(pstep), db.sp3_xapp_sx_(pstep), 0.2 * (ymax - ymin), sce, trasp)
        dis_3d_vincolo(db, pstep, db.sp2_PAppDX(pstep), db.sp3_xapp_dx_(pstep), 0.2 * (ymax - ymin), sce, trasp)
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il concio 3D
    '-------------------------------------------------------------------------------
    Friend Sub dis_3d_concio(ByVal db As DBTravPrec, ByVal pcon As Integer, ByVal sce As DirXScena, _
                             ByVal gcom As Boolean, ByVal trasp As Boolean, ByVal bord As Boolean)
        ' Extrudes one segment between its two end sections; segments whose sections are not
        ' compatible add nothing. The contour-0 outlines of both sections are joined over the
        ' length l, using the placement prsp0 at the segment start, in ParColor(0), passed through
        ' Col.MoltiplicaAlpha with 0.85 when trasp is set. When gcom is set and the start section
        ' has a cast-in-place contour, that contour is extruded the same way in ParColor(7).
        Dim iz0, iz1 As Integer
        Dim l As Double
        Dim kn As Integer
        Dim plsez00, plsez01 As G2dPolilinea
        Dim ps0 As G3dPunto
        Dim prsp0 As G3dRotPos
        '
        iz0 = db.ln2_punse1(pcon)
        iz1 = db.ln2_punse2(pcon)
        If Not db.se3_sezioni_compatibili_(iz0, iz1) Then Exit Sub
        'disegna il concio solo fra sezioni compatibili, altrimenti non crea l'elemento
        l = db.ln2_progr(pcon + 1) - db.ln2_progr(pcon)
        ps0 = New G3dPunto(db.ln2_progr(pcon), 0, 0)
        prsp0 = New G3dRotPos(ps0, 0.5 * Math.PI, 0, 0.5 * Math.PI)
        plsez00 = polilinea2d_da_sezione_(db, iz0, 0)
        plsez01 = polilinea2d_da_sezione_(db, iz1, 0)
        Dim colt As Color = g_dp.ParGlo(0).ParColor(0)
        If (trasp) Then colt = Col.MoltiplicaAlpha(colt, 0.85F)
        sce.Elementi.AggiungiSupXYCollegateZ(plsez00, plsez01, l, 2, prsp0, colt, bord, False, Color.Gray, DirX.EleStato.Nessuno, String.Empty)
        'Piastre in opera
        kn = -1
        If gcom Then
            kn = db.se3_cerca_ca_in_opera_(iz0)
        End If
        If kn >= 0 Then
            plsez00 = polilinea2d_da_sezione_(db, iz0, kn)
            plsez01 = polilinea2d_da_sezione_(db, iz1, kn)
            colt = g_dp.ParGlo(0).ParColor(7)
            If (trasp) Then colt = Col.MoltiplicaAlpha(colt, 0.85F)
            sce.Elementi.AggiungiSupXYCollegateZ(plsez00, plsez01, l, 2, prsp0, colt, bord, False, Color.Gray, DirX.EleStato.Nessuno, String.Empty)
        End If
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il vincolo 3D
    '-------------------------------------------------------------------------------
    Friend Sub dis_3d_vincolo(ByVal db As DBTravPrec, ByVal pstep As Integer, ByVal pvin As Integer, _
                              ByVal xvin As Double, ByVal hvin As Double, ByVal sce As DirXScena, ByVal trasp As Boolean)
        ' Places a 3D support at abscissa xvin with its top at yvinc0, the first y that
        ' ln3_estremi_y_coordx_ returns there, and chooses the shape from ap2_apptip; unlisted
        ' types add nothing.
        Dim yvinc0, yvinc1 As Double
        '
        db.ln3_estremi_y_coordx_(xvin, False, yvinc0, yvinc1, dpv_memoria.Vert_X)
        Select Case (db.ap2_apptip(pvin))
            Case TipoAppoggio.Semplice : dis_3d_vincolo_0(db, pvin, xvin, yvinc0, hvin, sce, trasp)
            Case TipoAppoggio.Ralla : dis_3d_vincolo_1(db, pvin, xvin, yvinc0, hvin, sce, trasp)
            Case TipoAppoggio.Cavo : dis_3d_vincolo_2(db, pvin, xvin, yvinc0, hvin, sce, trasp)
        End Select
        '
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il vincolo semplice 3D
    '-------------------------------------------------------------------------------
    Friend Sub dis_3d_vincolo_0(ByVal db As DBTravPrec, ByVal pvin As Integer, _
                                ByVal xvin As Double, ByVal yvin As Double, ByVal hvin As Double, ByVal sce As DirXScena, ByVal trasp As Boolean)
        ' Simple support: a truncated cone from hvin below yvin with radius hvin up to yvin with
        ' radius hvin/10. Points are (x, 0, height), so the third coordinate is vertical, as for
        ' the cables placed at (x, Zcav, Ycav).
        Dim p0, p1 As G3dPunto
        Dim colv As Color
        '
        p0 = New G3dPunto(xvin, 0, yvin - hvin)
        p1 = p0.Traslato(0, 0, hvin)
        colv = g_dp.ParGlo(0).ParColor(3)
        If (trasp) Then colv = Col.MoltiplicaAlpha(colv, 0.85F)
        sce.Elementi.AggiungiTroncoCono(p0, hvin, p1, hvin / 10, colv)
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il vincolo ralla 3D
    '-------------------------------------------------------------------------------
    Friend Sub dis_3d_vincolo_1(ByVal db As DBTravPrec, ByVal pvin As Integer, _
                                ByVal xvin As Double, ByVal yvin As Double, ByVal hvin As Double, ByVal sce As DirXScena, ByVal trasp As Boolean)
        ' Ralla support, with hvin halved to h: two spheres of radius h/2 at x ± ap2_DisRal/2,
        ' centred h/2 below yvin; a thin cylinder between them h below yvin; and a tapered pile
        ' from 2h to h below yvin. Example with hvin = 40: spheres of radius 10 centred 10 below
        ' yvin, the bar 20 below, and the pile from 40 to 20 below. Transparency uses factor 0.5
        ' here.
        Dim dx As Double
        Dim p0, p1 As G3dPunto
        Dim colv As Color
        '
        colv = g_dp.ParGlo(0).ParColor(3)
        If (trasp) Then colv = Col.MoltiplicaAlpha(colv, 0.5F)
        dx = 0.5 * db.ap2_DisRal(pvin)
        hvin *= 0.5
        p0 = New G3dPunto(xvin - dx, 0.0, yvin - 0.5 * hvin)
        sce.Elementi.AggiungiSfera(p0, 0.5 * hvin, colv)
        p1 = New G3dPunto(xvin + dx, 0.0, yvin - 0.5 * hvin)
        sce.Elementi.AggiungiSfera(p1, 0.5 * hvin, colv)
        'box inferiore
        p0 = New G3dPunto(xvin - dx, 0.0, yvin - hvin)
        p1 = New G3dPunto(xvin + dx, 0.0, yvin - hvin)
        sce.Elementi.AggiungiTroncoCono(p0, hvin / 10, p1, hvin / 10, colv)
        'pila
        p0 = New G3dPunto(xvin, 0.0, yvin - 2 * hvin)
        p1 = p0.Traslato(0, 0, hvin)
        sce.Elementi.AggiungiTroncoCono(p0, hvin, p1, hvin / 10, colv)
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il vincolo cavo 3D
    '-------------------------------------------------------------------------------
    Friend Sub dis_3d_vincolo_2(ByVal db As DBTravPrec, ByVal pvin As Integer, _
                                ByVal xvin As Double, ByVal yvin As Double, ByVal hvin As Double, ByVal sce As DirXScena, ByVal trasp As Boolean)
        ' Cavo support: the same tapered cone as the simple support, with transparency factor 0.5.
        Dim p0, p1 As G3dPunto
        Dim colv As Color
        '
        colv = g_dp.ParGlo(0).ParColor(3)
        If (trasp) Then colv = Col.MoltiplicaAlpha(colv, 0.5F)
        p0 = New G3dPunto(xvin, 0.0, yvin - hvin)
        p1 = p0.Traslato(0, 0, hvin)
        sce.Elementi.AggiungiTroncoCono(p0, hvin, p1, hvin / 10, colv)
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna i cavi 3D
    '-------------------------------------------------------------------------------
    Friend Sub dis_3d_cavi(ByVal db As DBTravPrec, ByVal sce As DirXScena)
        ' Draws each active cable along its bare stretch as a straight cylinder (a cone with equal
        ' radii) at (Zcav, Ycav), with radius half of cv3_diametro_cavo_, in its type colour. The
        ' left and right sheaths are separate cylinders with the sheath diameter, in ParColor(9),
        ' added only when their length is positive.
        For i = 0 To db.cv2_nrocav - 1
            If (db.cv2_attivo(i) = 0) Then Continue For
            Dim p0 As G3dPunto = New G3dPunto(db.cv3_inizio_cavo_nudo_x_(i), db.cv2_Zcav(i), db.cv2_Ycav(i))
            Dim p1 As G3dPunto = New G3dPunto(db.cv3_fine_cavo_nudo_x_(i), db.cv2_Zcav(i), db.cv2_Ycav(i))
            Dim d0 As Double = 0.5 * db.cv3_diametro_cavo_(i)
            sce.Elementi.AggiungiTroncoCono(p0, d0, p1, d0, db.tc2_colore(db.cv2_puntip(i)))
            'disegna la guaina separata per via della trasparenza
            Dim lgsx, lgdx As Double
            Dim p2 As G3dPunto
            Dim d1 As Double
            lgsx = db.cv3_lunghezza_guaina_sx_(i)
            lgdx = db.cv3_lunghezza_guaina_dx_(i)
            d1 = 0.5 * db.cv3_diametro_guaina_(i)
            If (lgsx > 0) Then
                p2 = New G3dPunto(db.cv3_inizio_cavo_x_(i), db.cv2_Zcav(i), db.cv2_Ycav(i))
                sce.Elementi.AggiungiTroncoCono(p2, d1, p0, d1, g_dp.ParGlo(0).ParColor(9))
            End If
            If (lgdx > 0) Then
                p2 = New G3dPunto(db.cv3_fine_cavo_x_(i), db.cv2_Zcav(i), db.cv2_Ycav(i))
                sce.Elementi.AggiungiTroncoCono(p1, d1, p2, d1, g_dp.ParGlo(0).ParColor(9))
            End If
        Next i
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna i ferri 3D
    '-------------------------------------------------------------------------------
    Friend Sub dis_3d_ferri(ByVal db As DBTravPrec, ByVal sce As DirXScena)
        ' Draws each active bar as a cylinder between its two end points, with radius half of
        ' fr2_Dfer, in ParColor(10).
        For i = 0 To db.fr2_nrofer - 1
            If (db.fr2_attivo(i) = 0) Then Continue For
            Dim p0 As G3dPunto = New G3dPunto(db.fr2_Xfe1(i), db.fr2_Zfe1(i), db.fr2_Yfe1(i))
            Dim p1 As G3dPunto = New G3dPunto(db.fr2_Xfe2(i), db.fr2_Zfe2(i), db.fr2_Yfe2(i))
            Dim d0 As Double = 0.5 * db.fr2_Dfer(i)
            sce.Elementi.AggiungiTroncoCono(p0, d0, p1, d0, g_dp.ParGlo(0).ParColor(10))
        Next i
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il diagramma delle sollecitazioni in 3D
    '-------------------------------------------------------------------------------
    Friend Sub dis_3d_soll(ByVal db As DBTravPrec, ByVal sce As DirXScena, ByVal tsol As TipoSollecitazione, _
                           ByVal pcas As Integer, ByVal pdgr As Integer, ByVal trasp As Boolean, ByVal bord As Boolean, ByVal testi As Boolean)
        ' Colours the beam in 3D by one internal force of diagram pdgr of case pcas. At each
        ' verification abscissa the forces are read and the section there is looked up. Its
        ' outline, plus the cast-in-place outline when the step has one, is placed at that x, and
        ' Col.Scala15 picks a colour between the diagram's minimum and maximum. Consecutive
        ' outlines are then joined with colour gradients, followed by the supports and a flat
        ' diagram below the beam.
        Dim pdia() As Integer
        Dim xsol() As G3dPolilinea
        Dim xcio() As G3dPolilinea
        Dim colvet() As Color
        Dim kk, pstep As Integer
        Dim maxd, mind As Double
        ' sso has six slots and is indexed directly by tsol, so tsol must lie in 0..5.
        Dim sso(5) As Double
        Dim ymin, ymax As Double
        '
        pstep = db.cs2_pstep(pcas)
        pdia = db.so3_lista_diag_da_caso_aut_(pcas)
        db.so3_minmax_diag(pdia(pdgr), tsol, mind, maxd)
        ' The arrays have one slot per verification abscissa. With ve2_nropro = 0 they are empty,
        ' no surfaces are added, and only the supports are drawn.
        ReDim xsol(db.ve2_nropro - 1) : ReDim xcio(db.ve2_nropro - 1) : ReDim colvet(db.ve2_nropro - 1)
        For i = 0 To db.ve2_nropro - 1
            'prendi progressiva e sollecitazioni
            Pino.so3_SollecAProgrData(pdia(pdgr), db.ve2_progre(i), db.ve2_prodov(i), sso)
            ' If any abscissa has no section, the procedure returns before any surface, support or
            ' diagram is added, because all of those are created after this loop.
            If Not db.ln3_sezione_da_x_(db.ve2_progre(i), db.se2_nro, db.ve2_prodov(i)) Then Exit Sub
            'polilinea 3d diagramma
            xsol(i) = polilinea3d_da_sezione_(db, db.se2_nro, 0, db.ve2_progre(i))
            'polilinea 3d sezione in opera
            If db.co3_presente_(pstep, False) Then
                kk = db.se3_cerca_ca_in_opera_(db.se2_nro)
                If (kk >= 0) Then
                    xcio(i) = polilinea3d_da_sezione_(db, db.se2_nro, kk, db.ve2_progre(i))
                End If
            End If
            'colori
            colvet(i) = Col.Scala15(mind, maxd, sso(tsol), False)
            If trasp Then colvet(i) = Col.MoltiplicaAlpha(colvet(i), 0.5F)
        Next i
        For i = 0 To xsol.Length - 2
            sce.Elementi.AggiungiSupPoli3dCollegaColori(xsol(i), xsol(i + 1), 1, colvet(i), colvet(i + 1), _
                                                        bord, False, Color.Black, DirX.EleStato.Nessuno, String.Empty)
            ' Cast-in-place surfaces are only joined between two consecutive abscissae that both
            ' have the contour.
            If Not (xcio(i) Is Nothing) AndAlso Not (xcio(i + 1) Is Nothing) Then
                sce.Elementi.AggiungiSupPoli3dCollegaColori(xcio(i), xcio(i + 1), 1, colvet(i), colvet(i + 1), _
                                                            bord, False, Color.Black, DirX.EleStato.Nessuno, String.Empty)
            End If
        Next i
        'disegna vincoli
        db.ln3_estremi_y(False, ymin, ymax)
        dis_3d_vincolo(db, pstep, db.sp2_PAppSX(pstep), db.sp3_xapp_sx_(pstep), 0.2 * (ymax - ymin), sce, trasp)
        dis_3d_vincolo(db, pstep, db.sp2_PAppDX(pstep), db.sp3_xapp_dx_(pstep), 0.2 * (ymax - ymin), sce, trasp)
        'diag
        dis_3d_soll_diag(db, sce, tsol, pdia(pdgr), ymax - ymin, ymin - 0.7 * (ymax - ymin), testi)
    End Sub
    '-------------------------------------------------------------------------------
    'Procedura che disegna il diagramma unitario delle sollecitazioni in 3D
    '-------------------------------------------------------------------------------
    Friend Sub dis_3d_soll_diag(ByVal db As DBTravPrec, ByVal sce As DirXScena, ByVal tsol As TipoSollecitazione, ByVal pdgr As Integer, ByVal hz As Double, ByVal dz As Double, ByVal testi As Boolean)
        ' Draws the diagram as a red 3D polyline below the beam, with hz as its height band and dz
        ' as its top. Values are normalised to z0 = (v - mind)/(maxd - mind). Normally z = dz - hz
        ' + hz·z0, putting the minimum at dz - hz and the maximum at dz; so3_diag_invertito_ flips
        ' this to z = dz - hz·z0. Nothing is drawn without verification abscissae or when the
        ' value range is zero.
        If (db.ve2_nropro <= 0) Then Exit Sub
        Dim mind, maxd As Double
        Dim poli, poli2 As G3dPolilinea
        Dim sso(5), y0, z0 As Double
        Dim fazc, fazc2 As G3dPunto
        Dim kk As Double
        Dim th As String
        Dim wht As Single
        Dim fa0, fa1 As G3dPunto
        db.so3_minmax_diag(pdgr, tsol, mind, maxd)
        If (maxd - mind) <= Double.Epsilon Then Exit Sub
        poli = New G3dPolilinea(db.ve2_nropro)
        'poli3d
        For i = 0 To db.ve2_nropro - 1
            'prendi progressiva e sollecitazioni
            Pino.so3_SollecAProgrData(pdgr, db.ve2_progre(i), db.ve2_prodov(i), sso)
            y0 = 0
            ' Example: mind = -50, maxd = 150 and v = 0 give z0 = 0.25; with hz = 100 and dz =
            ' -170 the point lies at -245, or at -195 when inverted.
            z0 = (sso(tsol) - mind) / (maxd - mind)
            fazc = New G3dPunto(db.ve2_progre(i), y0, 0)
            If Not db.so3_diag_invertito_(tsol) Then
                fazc.z = -hz + hz * z0 + dz
            Else
                fazc.z = -hz * z0 + dz
            End If
            poli.Vertice(i) = fazc
            'poli3d retini negativi e positivi
            If mind <= 0.0 AndAlso maxd >= 0.0 Then
                ' When the range includes zero, each point also gets a vertical tick to the zero
                ' level, coloured by its value. With testi it also gets a one-decimal value label
                ' at -2.25·hz + dz, whose size is 0.95 of the average spacing between abscissae.
                poli2 = New G3dPolilinea(2)
                poli2.Vertice(0) = fazc
                kk = (0 - mind) / (maxd - mind)
                If Not db.so3_diag_invertito_(tsol) Then
                    fazc2 = New G3dPunto(db.ve2_progre(i), 0, -hz + hz * kk + dz)
                    poli2.Vertice(1) = fazc2
                Else
                    fazc2 = New G3dPunto(db.ve2_progre(i), 0, -hz * kk + dz)
                    poli2.Vertice(1) = fazc2
                End If
                sce.Elementi.AggiungiPolilinea(poli2, Col.Scala15(mind, maxd, sso(tsol), False))
                'in particolare disegna il diagramma con testi
                If (testi) Then
                    th = String.Format("{0:N1}", sso(tsol))
                    wht = 0.95F * CSng((db.ve2_progre(db.ve2_nropro - 1) - db.ve2_progre(0)) / (db.ve2_nropro - 1))
                    fa0 = New G3dPunto(db.ve2_progre(i), y0, -2.25 * hz + dz)
                    fa1 = fa0.Traslato(0, 0.0000000001, hz)
                    sce.Elementi.AggiungiTesto(fa0, fa1, 1.5 * Math.PI, G3d.Allineamento.CentroDestraCentro, _
                                               th, "Arial", wht, FontStyle.Regular, wht / 10, Color.Red)
                End If
            End If
        Next i
        sce.Elementi.AggiungiPolilinea(poli, Color.Red)
        'disegna linea di miniminimo negativi
        If mind <= 0.0 AndAlso maxd >= 0.0 Then
            ' A black line at the zero level spans from the first to the last abscissa and follows
            ' the same inversion rule as the points.
            Dim zord As Double = (0 - mind) / (maxd - mind)

            poli2 = New G3dPolilinea(2)
            If Not db.so3_diag_invertito_(tsol) Then
                poli2.Vertice(0) = New G3dPunto(db.ve2_progre(0), 0.0, -hz + hz * zord + dz)
                poli2.Vertice(1) = New G3dPunto(db.ve2_progre(db.ve2_nropro - 1), 0.0, -hz + hz * zord + dz)
            Else
                poli2.Vertice(0) = New G3dPunto(db.ve2_progre(0), 0.0, -hz * zord + dz)
                poli2.Vertice(1) = New G3dPunto(db.ve2_progre(db.ve2_nropro - 1), 0.0, -hz * zord + dz)
            End If
            sce.Elementi.AggiungiPolilinea(poli2, Color.Black)
        End If
    End Sub


#End Region

End Module
