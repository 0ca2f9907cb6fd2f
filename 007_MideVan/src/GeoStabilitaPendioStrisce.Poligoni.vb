' Splits this strip polygon (m_pol, shaped per m_tpo) against a second polygon built from the
' argument pol, so that the part of m_pol lying within that polygon's height span becomes a piece
' of its own. UnisciConFalda builds pol2 and its type through CreaPoligono, then reads the four
' corners of pol2 and of m_pol through the PuntoInfSin/PuntoInfDes/PuntoSupSin/PuntoSupDes
' helpers. From the height differences between those corners it either returns Me unchanged,
' retags Me in place with the index ifal, or cuts m_pol into two or three new DatiPoligono. Cut
' points are placed by linear interpolation along the sides of m_pol, and prec is the tolerance
' below which a height difference counts as zero. The piece between the cuts gets ifal, the outer
' pieces keep m_ifal, and every piece keeps m_istr.
Partial Public NotInheritable Class GeoStabilitaPendioStrisce

    Partial Public NotInheritable Class DatiPoligono

#Region "Metodi"

        '==============================================================================
        '' <summary>
        '' Sottrae le porzioni della falda dal poligono di terreno, creando eventuali nuovi
        '' poligoni e tipi materiale a seconda dei casi.
        '' </summary>
        '==============================================================================
        Friend Function UnisciConFalda(ByVal pol As G2dPoligono, _
                                       ByVal ifal As Integer, _
                                       ByVal prec As Double) As DatiPoligono()
            '
            Dim tpo As TipoPoligono
            ' Corners of pol2, the polygon built from the argument pol; despite the lack of suffix
            ' these are not the corners of this object's own polygon.
            Dim inf_sin, inf_des, sup_sin, sup_des As G2dPunto
            ' Corners of this object's own m_pol, despite the FAL suffix; every test and height
            ' below compares these with the pol2 corners above.
            Dim inf_sinFAL, inf_desFAL, sup_sinFAL, sup_desFAL As G2dPunto
            ' pol2 starts as Nothing, and it and tpo are read right after CreaPoligono, so that
            ' call must fill both before any corner lookup.
            Dim pol2 As G2dPoligono = Nothing
            Dim Hinf_tri, Hsup_tri, t1 As Double
            Dim Hinf_tri1, Hsup_tri1, t2 As Double
            Dim Hinf_quad, Hsup_quad, dy As Double
            Dim Hinf_quad1, Hsup_quad1, dy1 As Double
            ' Each branch below uses its own names for its result pieces, so no DatiPoligono or
            ' G2dPoligono is reused between branches.
            Dim tri1, tri2, tri3, tri4, tri5, tri6, tri7, tri8, tri9, tri10 As DatiPoligono
            Dim tri11, tri12, tri13, tri14, tri15, tri16, tri17, tri18, tri19, tri20 As DatiPoligono
            Dim tri21, tri22, tri23, tri24, tri25, tri26, tri27, tri28, tri29, tri30 As DatiPoligono
            ' Raw vertex polygons; each is wrapped in a DatiPoligono with its shape, m_istr and a
            ' falda index before being returned.
            Dim x1, x2, x3, x4, x5, x6, x7, x8, x9, x10 As G2dPoligono
            Dim x11, x12, x13, x14, x15, x16, x17, x18, x19, x20 As G2dPoligono
            Dim x21, x22, x23, x24, x25, x26, x27, x28, x29, x30 As G2dPoligono
            Dim quad1, quad2, quad3, quad4, quad5, quad6, quad7, quad8 As DatiPoligono
            Dim quad9, quad10, quad11, quad12, quad13, quad14, quad15, quad16 As DatiPoligono
            Dim quad17, quad18, quad19, quad20, quad21, quad22, quad23 As DatiPoligono
            Dim xq1, xq2, xq3, xq4, xq5, xq6, xq7, xq8 As G2dPoligono
            Dim xq9, xq10, xq11, xq12, xq13, xq14, xq15, xq16 As G2dPoligono
            Dim xq17, xq18, xq19, xq20, xq21, xq22, xq23 As G2dPoligono

            'Creo poligono per la falda
            CreaPoligono(pol, pol2, tpo)
            'Se è vuoto il poligono della falda
            If tpo = TipoPoligono.Vuoto Then
                ' An empty pol2 cannot overlap m_pol, so Me is returned untouched as the only
                ' element; every exit returns an array, so callers handle the unsplit case the
                ' same way as a split.
                Return New DatiPoligono() {Me}
            End If
            'determino i punti dei vertici

            inf_sin = PuntoInfSin(pol2, tpo)
            ' Each Punto* helper is passed the type of the polygon it reads, so which vertex
            ' counts as a given corner depends on whether that polygon is TriSx, TriDx or Quad.
            inf_des = PuntoInfDes(pol2, tpo)
            sup_sin = PuntoSupSin(pol2, tpo)
            sup_des = PuntoSupDes(pol2, tpo)

            ' The same four corners taken from m_pol with its own type m_tpo.
            inf_sinFAL = PuntoInfSin(m_pol, m_tpo)
            inf_desFAL = PuntoInfDes(m_pol, m_tpo)
            sup_sinFAL = PuntoSupSin(m_pol, m_tpo)
            sup_desFAL = PuntoSupDes(m_pol, m_tpo)
            'se i punti inferiori (superiori) del poligono della falda risultano più alti (bassi)
            'dei punti superiori (inferiori) del poligono delle strisce 
            'il poligono della falda non ha nessuna influenza
            If inf_sin.y >= sup_sinFAL.y - prec AndAlso inf_des.y >= sup_desFAL.y - prec Then
                ' pol2's lower corners are at or above m_pol's upper corners on both sides (within
                ' prec), so the two do not overlap vertically and m_ifal is left as it was.
                Return New DatiPoligono() {Me}
            ElseIf inf_sinFAL.y >= sup_sin.y - prec AndAlso inf_desFAL.y >= sup_des.y - prec Then
                ' Mirror case: m_pol's lower corners are at or above pol2's upper corners on both
                ' sides, so again there is nothing to cut.
                Return New DatiPoligono() {Me}
            End If

            ' Containment: on both sides pol2's upper corner is at or above m_pol's and pol2's
            ' lower corner is at or below m_pol's, with prec slack, so the whole of m_pol falls in
            ' pol2's span and no cut is needed.
            If sup_sin.y >= sup_sinFAL.y - prec AndAlso sup_des.y >= sup_desFAL.y - prec _
                AndAlso inf_sinFAL.y >= inf_sin.y - prec AndAlso inf_desFAL.y >= inf_des.y - prec Then
                ' Me is modified in place here rather than replaced; m_ifal is set before
                ' CreaTipoMateriale so the rebuilt material uses the new index together with
                ' m_istr.
                m_ifal = ifal
                m_mat = CreaTipoMateriale(m_istr, m_ifal)
                Return New DatiPoligono() {Me}
            End If

            ' Only m_pol's shape decides how the cuts are laid out; the type of pol2 only affected
            ' which of its vertices were read as corners.
            Select Case m_tpo
                Case TipoPoligono.TriSx
                    ' TriSx uses only the des corners: both possible cuts lie on the V1–V2 edge
                    ' and every resulting triangle keeps V0 as a shared apex.
                    Hinf_tri = sup_desFAL.y - inf_desFAL.y
                    Hsup_tri = sup_desFAL.y - sup_des.y
                    t1 = inf_des.y - inf_desFAL.y

                    ' Both bands of m_pol stick out beyond pol2, giving three triangles fanned
                    ' from V0. Example: Hinf_tri = 4, Hsup_tri = 1, t1 = 1 put x3's cut a quarter
                    ' of the way from V2 toward V1 and x1's cut a quarter of the way from V1
                    ' toward V2, leaving x2 as the middle half of that edge.
                    If Hsup_tri > prec AndAlso t1 > prec Then
                        'il poligono viene diviso in 3 nuovi poligoni
                        x3 = New G2dPoligono(3)
                        x3.Vertice(0) = m_pol.Vertice(0)
                        ' The ratio Hsup_tri/Hinf_tri is the fraction of the edge travelled from
                        ' V2 toward V1, so the cut's position scales with the height difference
                        ' rather than with edge length.
                        x3.Vertice(1) = m_pol.Vertice(2) + Hsup_tri / Hinf_tri * (m_pol.Vertice(1) - m_pol.Vertice(2))
                        x3.Vertice(2) = m_pol.Vertice(2)

                        x1 = New G2dPoligono(3)
                        x1.Vertice(0) = m_pol.Vertice(0)
                        x1.Vertice(1) = m_pol.Vertice(1)
                        x1.Vertice(2) = m_pol.Vertice(1) + t1 / Hinf_tri * (m_pol.Vertice(2) - m_pol.Vertice(1))

                        x2 = New G2dPoligono(3)
                        x2.Vertice(0) = m_pol.Vertice(0)
                        ' x2 reuses the cut points already stored in x1 and x3, so adjacent pieces
                        ' share exactly the same coordinates instead of recomputed ones.
                        x2.Vertice(1) = x1.Vertice(2)
                        x2.Vertice(2) = x3.Vertice(1)

                        ' Only the middle triangle x2 takes the new index ifal; x1 and x3 keep
                        ' m_ifal, and all three keep m_istr and the parent's TriSx shape.
                        tri3 = New DatiPoligono(x3, TipoPoligono.TriSx, m_istr, m_ifal)
                        tri2 = New DatiPoligono(x2, TipoPoligono.TriSx, m_istr, ifal)
                        tri1 = New DatiPoligono(x1, TipoPoligono.TriSx, m_istr, m_ifal)

                        ' The first element of every split result in this method holds V0 and V1,
                        ' and the remaining pieces follow in order away from that edge.
                        Return New DatiPoligono() {tri1, tri2, tri3}

                    ElseIf Hsup_tri > prec Then
                        x5 = New G2dPoligono(3)
                        x5.Vertice(0) = m_pol.Vertice(0)
                        x5.Vertice(1) = m_pol.Vertice(2) + Hsup_tri / Hinf_tri * (m_pol.Vertice(1) - m_pol.Vertice(2))
                        x5.Vertice(2) = m_pol.Vertice(2)

                        x4 = New G2dPoligono(3)
                        x4.Vertice(0) = m_pol.Vertice(0)
                        x4.Vertice(1) = m_pol.Vertice(1)
                        x4.Vertice(2) = x5.Vertice(1)

                        tri5 = New DatiPoligono(x5, TipoPoligono.TriSx, m_istr, m_ifal)
                        tri4 = New DatiPoligono(x4, TipoPoligono.TriSx, m_istr, ifal)

                        Return New DatiPoligono() {tri4, tri5}

                    ElseIf t1 > prec Then
                        x6 = New G2dPoligono(3)
                        x6.Vertice(0) = m_pol.Vertice(0)
                        x6.Vertice(1) = m_pol.Vertice(1)
                        x6.Vertice(2) = m_pol.Vertice(1) + t1 / Hinf_tri * (m_pol.Vertice(2) - m_pol.Vertice(1))

                        x7 = New G2dPoligono(3)
                        x7.Vertice(0) = m_pol.Vertice(0)
                        x7.Vertice(1) = x6.Vertice(2)
                        x7.Vertice(2) = m_pol.Vertice(2)

                        tri7 = New DatiPoligono(x7, TipoPoligono.TriSx, m_istr, ifal)
                        tri6 = New DatiPoligono(x6, TipoPoligono.TriSx, m_istr, m_ifal)

                        Return New DatiPoligono() {tri6, tri7}
                    Else
                        'strisce originali che delimitano un poligono
                        m_ifal = ifal
                        ' Neither band exceeds prec on the des side, which alone decides for
                        ' TriSx, so Me is retagged in place with ifal and its material rebuilt, as
                        ' in the containment test.
                        m_mat = CreaTipoMateriale(m_istr, m_ifal)
                        Return New DatiPoligono() {Me}
                    End If

                Case TipoPoligono.TriDx
                    ' TriDx mirrors TriSx but reads the sin corners; the cuts lie on the V0–V2
                    ' edge and every resulting triangle keeps V1 as its shared apex.
                    Hinf_tri1 = sup_sinFAL.y - inf_sinFAL.y
                    Hsup_tri1 = sup_sinFAL.y - sup_sin.y
                    t2 = inf_sin.y - inf_sinFAL.y

                    ' Example: Hinf_tri1 = 5, Hsup_tri1 = 1, t2 = 2 put x10's cut 1/5 of the way
                    ' from V2 toward V0 and x8's cut 2/5 of the way from V0 toward V2; x9 between
                    ' them takes ifal.
                    If Hsup_tri1 > prec AndAlso t2 > prec Then
                        x10 = New G2dPoligono(3)
                        x10.Vertice(0) = m_pol.Vertice(2) + Hsup_tri1 / Hinf_tri1 * (m_pol.Vertice(0) - m_pol.Vertice(2))
                        x10.Vertice(1) = m_pol.Vertice(1)
                        x10.Vertice(2) = m_pol.Vertice(2)

                        x8 = New G2dPoligono(3)
                        x8.Vertice(0) = m_pol.Vertice(0)
                        x8.Vertice(1) = m_pol.Vertice(1)
                        x8.Vertice(2) = m_pol.Vertice(0) + t2 / Hinf_tri1 * (m_pol.Vertice(2) - m_pol.Vertice(0))

                        x9 = New G2dPoligono(3)
                        x9.Vertice(0) = x8.Vertice(2)
                        x9.Vertice(1) = m_pol.Vertice(1)
                        ' x9 is built only from the two stored cut points and the apex V1, so it
                        ' spans exactly the band between x8 and x10.
                        x9.Vertice(2) = x10.Vertice(0)

                        tri10 = New DatiPoligono(x10, TipoPoligono.TriDx, m_istr, m_ifal)
                        tri9 = New DatiPoligono(x9, TipoPoligono.TriDx, m_istr, ifal)
                        tri8 = New DatiPoligono(x8, TipoPoligono.TriDx, m_istr, m_ifal)

                        Return New DatiPoligono() {tri8, tri9, tri10}

                    ElseIf Hsup_tri1 > prec Then
                        x12 = New G2dPoligono(3)
                        x12.Vertice(0) = m_pol.Vertice(2) + Hsup_tri1 / Hinf_tri1 * (m_pol.Vertice(0) - m_pol.Vertice(2))
                        x12.Vertice(1) = m_pol.Vertice(1)
                        x12.Vertice(2) = m_pol.Vertice(2)

                        x11 = New G2dPoligono(3)
                        x11.Vertice(0) = m_pol.Vertice(0)
                        x11.Vertice(1) = m_pol.Vertice(1)
                        x11.Vertice(2) = x12.Vertice(0)

                        tri12 = New DatiPoligono(x12, TipoPoligono.TriDx, m_istr, m_ifal)
                        tri11 = New DatiPoligono(x11, TipoPoligono.TriDx, m_istr, ifal)

                        Return New DatiPoligono() {tri11, tri12}

                    ElseIf t2 > prec Then
                        x13 = New G2dPoligono(3)
                        x13.Vertice(0) = m_pol.Vertice(0)
                        x13.Vertice(1) = m_pol.Vertice(1)
                        x13.Vertice(2) = m_pol.Vertice(0) + t2 / Hinf_tri1 * (m_pol.Vertice(2) - m_pol.Vertice(0))

                        x14 = New G2dPoligono(3)
                        x14.Vertice(0) = x13.Vertice(2)
                        x14.Vertice(1) = m_pol.Vertice(1)
                        x14.Vertice(2) = m_pol.Vertice(2)

                        tri14 = New DatiPoligono(x14, TipoPoligono.TriDx, m_istr, ifal)
                        tri13 = New DatiPoligono(x13, TipoPoligono.TriDx, m_istr, m_ifal)

                        Return New DatiPoligono() {tri13, tri14}
                    Else
                        'strisce originali che delimitano un poligono
                        m_ifal = ifal
                        ' No band exceeds prec on the sin side, which alone decides for TriDx, so
                        ' Me is retagged in place rather than split.
                        m_mat = CreaTipoMateriale(m_istr, m_ifal)
                        Return New DatiPoligono() {Me}
                    End If

                Case TipoPoligono.Quad
                    'trapezio poligono STRISCIA: questo specifica se il trapezio deve essere spezzato in piu poligoni
                    Hinf_quad = sup_sinFAL.y - inf_sinFAL.y
                    ' Quad tests both sides independently: Hsup_quad and dy describe the sin side
                    ' on the V0–V3 edge, Hsup_quad1 and dy1 the des side on the V1–V2 edge. Each
                    ' side can have an upper cut, a lower cut, both or neither, which gives the
                    ' nested four-by-four cases below.
                    Hsup_quad = sup_sinFAL.y - sup_sin.y
                    dy = inf_sin.y - inf_sinFAL.y
                    Hinf_quad1 = sup_desFAL.y - inf_desFAL.y
                    Hsup_quad1 = sup_desFAL.y - sup_des.y
                    dy1 = inf_des.y - inf_desFAL.y

                    ' The outer tests pick the sin-side cuts and the inner tests the des-side
                    ' cuts. A side without a given cut contributes its original corner instead,
                    ' and when both sides lack the cut for one band, that outer piece collapses
                    ' from a quad into a triangle or disappears.
                    If Hsup_quad > prec AndAlso dy > prec Then
                        If Hsup_quad1 > prec AndAlso dy1 > prec Then
                            xq2 = New G2dPoligono(4)
                            ' The dy offsets are measured from V0 and V1, the Hsup offsets from V3
                            ' and V2. Example: Hinf_quad = 6, dy = 1, Hsup_quad = 2 put the
                            ' sin-side cuts 1/6 and 4/6 of the way from V0 to V3.
                            xq2.Vertice(0) = m_pol.Vertice(0) + dy / Hinf_quad * (m_pol.Vertice(3) - m_pol.Vertice(0))
                            xq2.Vertice(1) = m_pol.Vertice(1) + dy1 / Hinf_quad1 * (m_pol.Vertice(2) - m_pol.Vertice(1))
                            xq2.Vertice(2) = m_pol.Vertice(2) + Hsup_quad1 / Hinf_quad1 * (m_pol.Vertice(1) - m_pol.Vertice(2))
                            xq2.Vertice(3) = m_pol.Vertice(3) + Hsup_quad / Hinf_quad * (m_pol.Vertice(0) - m_pol.Vertice(3))

                            xq3 = New G2dPoligono(4)
                            xq3.Vertice(0) = xq2.Vertice(3)
                            xq3.Vertice(1) = xq2.Vertice(2)
                            xq3.Vertice(2) = m_pol.Vertice(2)
                            xq3.Vertice(3) = m_pol.Vertice(3)

                            xq1 = New G2dPoligono(4)
                            xq1.Vertice(0) = m_pol.Vertice(0)
                            xq1.Vertice(1) = m_pol.Vertice(1)
                            xq1.Vertice(2) = xq2.Vertice(1)
                            xq1.Vertice(3) = xq2.Vertice(0)

                            quad3 = New DatiPoligono(xq3, TipoPoligono.Quad, m_istr, m_ifal)
                            ' The middle quad, bounded by all four cuts, takes ifal; quad1 along
                            ' V0–V1 and quad3 along V2–V3 keep m_ifal.
                            quad2 = New DatiPoligono(xq2, TipoPoligono.Quad, m_istr, ifal)
                            quad1 = New DatiPoligono(xq1, TipoPoligono.Quad, m_istr, m_ifal)

                            Return New DatiPoligono() {quad1, quad2, quad3}

                        ElseIf Hsup_quad1 > prec Then
                            xq4 = New G2dPoligono(4)
                            xq4.Vertice(0) = m_pol.Vertice(0) + dy / Hinf_quad * (m_pol.Vertice(3) - m_pol.Vertice(0))
                            xq4.Vertice(1) = m_pol.Vertice(1)
                            xq4.Vertice(2) = m_pol.Vertice(2) + Hsup_quad1 / Hinf_quad1 * (m_pol.Vertice(1) - m_pol.Vertice(2))
                            xq4.Vertice(3) = m_pol.Vertice(3) + Hsup_quad / Hinf_quad * (m_pol.Vertice(0) - m_pol.Vertice(3))

                            xq5 = New G2dPoligono(4)
                            xq5.Vertice(0) = xq4.Vertice(3)
                            xq5.Vertice(1) = xq4.Vertice(2)
                            xq5.Vertice(2) = m_pol.Vertice(2)
                            xq5.Vertice(3) = m_pol.Vertice(3)

                            x15 = New G2dPoligono(3)
                            x15.Vertice(0) = m_pol.Vertice(0)
                            x15.Vertice(1) = m_pol.Vertice(1)
                            x15.Vertice(2) = xq4.Vertice(0)

                            quad5 = New DatiPoligono(xq5, TipoPoligono.Quad, m_istr, m_ifal)
                            quad4 = New DatiPoligono(xq4, TipoPoligono.Quad, m_istr, ifal)
                            ' Triangles created in the Quad branch are tagged TriDx when their cut
                            ' lies on the V0–V3 edge and TriSx when it lies on the V1–V2 edge.
                            tri15 = New DatiPoligono(x15, TipoPoligono.TriDx, m_istr, m_ifal)

                            Return New DatiPoligono() {tri15, quad4, quad5}

                        ElseIf dy1 > prec Then
                            xq6 = New G2dPoligono(4)
                            xq6.Vertice(0) = m_pol.Vertice(0) + dy / Hinf_quad * (m_pol.Vertice(3) - m_pol.Vertice(0))
                            xq6.Vertice(1) = m_pol.Vertice(1) + dy1 / Hinf_quad1 * (m_pol.Vertice(2) - m_pol.Vertice(1))
                            xq6.Vertice(2) = m_pol.Vertice(2)
                            xq6.Vertice(3) = m_pol.Vertice(3) + Hsup_quad / Hinf_quad * (m_pol.Vertice(0) - m_pol.Vertice(3))

                            x16 = New G2dPoligono(3)
                            x16.Vertice(0) = xq6.Vertice(3)
                            x16.Vertice(1) = m_pol.Vertice(2)
                            x16.Vertice(2) = m_pol.Vertice(3)

                            xq7 = New G2dPoligono(4)
                            xq7.Vertice(0) = m_pol.Vertice(0)
                            xq7.Vertice(1) = m_pol.Vertice(1)
                            xq7.Vertice(2) = xq6.Vertice(1)
                            xq7.Vertice(3) = xq6.Vertice(0)

                            tri16 = New DatiPoligono(x16, TipoPoligono.TriDx, m_istr, m_ifal)
                            quad6 = New DatiPoligono(xq6, TipoPoligono.Quad, m_istr, ifal)
                            quad7 = New DatiPoligono(xq7, TipoPoligono.Quad, m_istr, m_ifal)

                            ' The quad along V0–V1 comes first and the triangle last, keeping the
                            ' array ordered away from the V0–V1 edge.
                            Return New DatiPoligono() {quad7, quad6, tri16}

                        Else
                            ' No cut on the des side: the middle quad runs the whole V1–V2 edge,
                            ' and the outer pieces are triangles x17 at V0–V1 and x18 at V2–V3.
                            xq8 = New G2dPoligono(4)
                            xq8.Vertice(0) = m_pol.Vertice(0) + dy / Hinf_quad * (m_pol.Vertice(3) - m_pol.Vertice(0))
                            xq8.Vertice(1) = m_pol.Vertice(1)
                            xq8.Vertice(2) = m_pol.Vertice(2)
                            xq8.Vertice(3) = m_pol.Vertice(3) + Hsup_quad / Hinf_quad * (m_pol.Vertice(0) - m_pol.Vertice(3))

                            x18 = New G2dPoligono(3)
                            x18.Vertice(0) = xq8.Vertice(3)
                            x18.Vertice(1) = m_pol.Vertice(2)
                            x18.Vertice(2) = m_pol.Vertice(3)

                            x17 = New G2dPoligono(3)
                            x17.Vertice(0) = m_pol.Vertice(0)
                            x17.Vertice(1) = m_pol.Vertice(1)
                            x17.Vertice(2) = xq8.Vertice(0)

                            tri18 = New DatiPoligono(x18, TipoPoligono.TriDx, m_istr, m_ifal)
                            quad8 = New DatiPoligono(xq8, TipoPoligono.Quad, m_istr, ifal)
                            tri17 = New DatiPoligono(x17, TipoPoligono.TriDx, m_istr, m_ifal)

                            Return New DatiPoligono() {tri17, quad8, tri18}

                        End If

                    ElseIf Hsup_quad > prec Then

                        ' The sin side has only an upper cut, so V0 stays in the lower piece; the
                        ' des side then goes through the same four cases as above.
                        If Hsup_quad1 > prec AndAlso dy1 > prec Then
                            xq9 = New G2dPoligono(4)
                            xq9.Vertice(0) = m_pol.Vertice(0)
                            xq9.Vertice(1) = m_pol.Vertice(1) + dy1 / Hinf_quad1 * (m_pol.Vertice(2) - m_pol.Vertice(1))
                            xq9.Vertice(2) = m_pol.Vertice(2) + Hsup_quad1 / Hinf_quad1 * (m_pol.Vertice(1) - m_pol.Vertice(2))
                            xq9.Vertice(3) = m_pol.Vertice(3) + Hsup_quad / Hinf_quad * (m_pol.Vertice(0) - m_pol.Vertice(3))

                            xq10 = New G2dPoligono(4)
                            xq10.Vertice(0) = xq9.Vertice(3)
                            xq10.Vertice(1) = xq9.Vertice(2)
                            xq10.Vertice(2) = m_pol.Vertice(2)
                            xq10.Vertice(3) = m_pol.Vertice(3)

                            x19 = New G2dPoligono(3)
                            x19.Vertice(0) = m_pol.Vertice(0)
                            x19.Vertice(1) = m_pol.Vertice(1)
                            x19.Vertice(2) = xq9.Vertice(1)

                            quad10 = New DatiPoligono(xq10, TipoPoligono.Quad, m_istr, m_ifal)
                            quad9 = New DatiPoligono(xq9, TipoPoligono.Quad, m_istr, ifal)
                            tri19 = New DatiPoligono(x19, TipoPoligono.TriSx, m_istr, m_ifal)

                            Return New DatiPoligono() {tri19, quad9, quad10}

                        ElseIf Hsup_quad1 > prec Then
                            ' Upper cuts on both sides only: two quads, with xq11 from the V0–V1
                            ' edge up to the cuts taking ifal and xq12 keeping m_ifal.
                            xq12 = New G2dPoligono(4)
                            xq12.Vertice(0) = m_pol.Vertice(3) + Hsup_quad / Hinf_quad * (m_pol.Vertice(0) - m_pol.Vertice(3))
                            xq12.Vertice(1) = m_pol.Vertice(2) + Hsup_quad1 / Hinf_quad1 * (m_pol.Vertice(1) - m_pol.Vertice(2))
                            xq12.Vertice(2) = m_pol.Vertice(2)
                            xq12.Vertice(3) = m_pol.Vertice(3)

                            xq11 = New G2dPoligono(4)
                            xq11.Vertice(0) = m_pol.Vertice(0)
                            xq11.Vertice(1) = m_pol.Vertice(1)
                            xq11.Vertice(2) = xq12.Vertice(1)
                            xq11.Vertice(3) = xq12.Vertice(0)

                            quad12 = New DatiPoligono(xq12, TipoPoligono.Quad, m_istr, m_ifal)
                            quad11 = New DatiPoligono(xq11, TipoPoligono.Quad, m_istr, ifal)

                            Return New DatiPoligono() {quad11, quad12}

                        ElseIf dy1 > prec Then
                            ' A sin upper cut with a des lower cut: the cuts sit at opposite ends
                            ' of the middle quad, so each outer piece is a triangle.
                            xq13 = New G2dPoligono(4)
                            xq13.Vertice(0) = m_pol.Vertice(0)
                            xq13.Vertice(1) = m_pol.Vertice(1) + dy1 / Hinf_quad1 * (m_pol.Vertice(2) - m_pol.Vertice(1))
                            xq13.Vertice(2) = m_pol.Vertice(2)
                            xq13.Vertice(3) = m_pol.Vertice(3) + Hsup_quad / Hinf_quad * (m_pol.Vertice(0) - m_pol.Vertice(3))

                            x21 = New G2dPoligono(3)
                            x21.Vertice(0) = xq13.Vertice(3)
                            x21.Vertice(1) = m_pol.Vertice(2)
                            x21.Vertice(2) = m_pol.Vertice(3)

                            x20 = New G2dPoligono(3)
                            x20.Vertice(0) = m_pol.Vertice(0)
                            x20.Vertice(1) = m_pol.Vertice(1)
                            x20.Vertice(2) = xq13.Vertice(1)

                            tri21 = New DatiPoligono(x21, TipoPoligono.TriDx, m_istr, m_ifal)
                            quad13 = New DatiPoligono(xq13, TipoPoligono.Quad, m_istr, ifal)
                            tri20 = New DatiPoligono(x20, TipoPoligono.TriSx, m_istr, m_ifal)

                            Return New DatiPoligono() {tri20, quad13, tri21}
                        Else
                            ' Only the sin upper cut: xq14 keeps V0, V1 and V2 and takes ifal,
                            ' while the triangle cut, V2, V3 keeps m_ifal.
                            x22 = New G2dPoligono(3)
                            x22.Vertice(0) = m_pol.Vertice(3) + Hsup_quad / Hinf_quad * (m_pol.Vertice(0) - m_pol.Vertice(3))
                            x22.Vertice(1) = m_pol.Vertice(2)
                            x22.Vertice(2) = m_pol.Vertice(3)

                            xq14 = New G2dPoligono(4)
                            xq14.Vertice(0) = m_pol.Vertice(0)
                            xq14.Vertice(1) = m_pol.Vertice(1)
                            xq14.Vertice(2) = m_pol.Vertice(2)
                            xq14.Vertice(3) = x22.Vertice(0)

                            tri22 = New DatiPoligono(x22, TipoPoligono.TriDx, m_istr, m_ifal)
                            quad14 = New DatiPoligono(xq14, TipoPoligono.Quad, m_istr, ifal)

                            Return New DatiPoligono() {quad14, tri22}
                        End If

                    ElseIf dy > prec Then
                        ' The sin side has only a lower cut, so V3 stays in the upper piece while
                        ' V0 is cut off.
                        If Hsup_quad1 > prec AndAlso dy1 > prec Then
                            xq15 = New G2dPoligono(4)
                            xq15.Vertice(0) = m_pol.Vertice(0) + dy / Hinf_quad * (m_pol.Vertice(3) - m_pol.Vertice(0))
                            xq15.Vertice(1) = m_pol.Vertice(1) + dy1 / Hinf_quad1 * (m_pol.Vertice(2) - m_pol.Vertice(1))
                            xq15.Vertice(2) = m_pol.Vertice(2) + Hsup_quad1 / Hinf_quad1 * (m_pol.Vertice(1) - m_pol.Vertice(2))
                            xq15.Vertice(3) = m_pol.Vertice(3)

                            x23 = New G2dPoligono(3)
                            x23.Vertice(0) = m_pol.Vertice(3)
                            x23.Vertice(1) = xq15.Vertice(2)
                            x23.Vertice(2) = m_pol.Vertice(2)

                            xq16 = New G2dPoligono(4)
                            xq16.Vertice(0) = m_pol.Vertice(0)
                            xq16.Vertice(1) = m_pol.Vertice(1)
                            xq16.Vertice(2) = xq15.Vertice(1)
                            xq16.Vertice(3) = xq15.Vertice(0)

                            tri23 = New DatiPoligono(x23, TipoPoligono.TriSx, m_istr, m_ifal)
                            quad15 = New DatiPoligono(xq15, TipoPoligono.Quad, m_istr, ifal)
                            quad16 = New DatiPoligono(xq16, TipoPoligono.Quad, m_istr, m_ifal)

                            Return New DatiPoligono() {quad16, quad15, tri23}

                        ElseIf Hsup_quad1 > prec Then
                            ' A sin lower cut with a des upper cut: again opposite positions, so
                            ' both outer pieces are triangles around the middle quad.
                            xq17 = New G2dPoligono(4)
                            xq17.Vertice(0) = m_pol.Vertice(0) + dy / Hinf_quad * (m_pol.Vertice(3) - m_pol.Vertice(0))
                            xq17.Vertice(1) = m_pol.Vertice(1)
                            xq17.Vertice(2) = m_pol.Vertice(2) + Hsup_quad1 / Hinf_quad1 * (m_pol.Vertice(1) - m_pol.Vertice(2))
                            xq17.Vertice(3) = m_pol.Vertice(3)

                            x25 = New G2dPoligono(3)
                            x25.Vertice(0) = m_pol.Vertice(3)
                            x25.Vertice(1) = xq17.Vertice(2)
                            x25.Vertice(2) = m_pol.Vertice(2)

                            x24 = New G2dPoligono(3)
                            x24.Vertice(0) = m_pol.Vertice(0)
                            x24.Vertice(1) = m_pol.Vertice(1)
                            x24.Vertice(2) = xq17.Vertice(0)

                            tri25 = New DatiPoligono(x25, TipoPoligono.TriSx, m_istr, m_ifal)
                            quad17 = New DatiPoligono(xq17, TipoPoligono.Quad, m_istr, ifal)
                            tri24 = New DatiPoligono(x24, TipoPoligono.TriDx, m_istr, m_ifal)

                            Return New DatiPoligono() {tri24, quad17, tri25}

                        ElseIf dy1 > prec Then
                            ' Lower cuts on both sides only: two quads, the middle one xq18 with
                            ' ifal reaching V2 and V3.
                            xq18 = New G2dPoligono(4)
                            xq18.Vertice(0) = m_pol.Vertice(0) + dy / Hinf_quad * (m_pol.Vertice(3) - m_pol.Vertice(0))
                            xq18.Vertice(1) = m_pol.Vertice(1) + dy1 / Hinf_quad1 * (m_pol.Vertice(2) - m_pol.Vertice(1))
                            xq18.Vertice(2) = m_pol.Vertice(2)
                            xq18.Vertice(3) = m_pol.Vertice(3)

                            xq19 = New G2dPoligono(4)
                            xq19.Vertice(0) = m_pol.Vertice(0)
                            xq19.Vertice(1) = m_pol.Vertice(1)
                            xq19.Vertice(2) = xq18.Vertice(1)
                            xq19.Vertice(3) = xq18.Vertice(0)

                            quad18 = New DatiPoligono(xq18, TipoPoligono.Quad, m_istr, ifal)
                            quad19 = New DatiPoligono(xq19, TipoPoligono.Quad, m_istr, m_ifal)

                            Return New DatiPoligono() {quad19, quad18}
                        Else
                            ' Only the sin lower cut: xq20 takes ifal and the triangle V0, V1, cut
                            ' keeps m_ifal.
                            xq20 = New G2dPoligono(4)
                            xq20.Vertice(0) = m_pol.Vertice(0) + dy / Hinf_quad * (m_pol.Vertice(3) - m_pol.Vertice(0))
                            xq20.Vertice(1) = m_pol.Vertice(1)
                            xq20.Vertice(2) = m_pol.Vertice(2)
                            xq20.Vertice(3) = m_pol.Vertice(3)

                            x26 = New G2dPoligono(3)
                            x26.Vertice(0) = m_pol.Vertice(0)
                            x26.Vertice(1) = m_pol.Vertice(1)
                            x26.Vertice(2) = xq20.Vertice(0)

                            quad20 = New DatiPoligono(xq20, TipoPoligono.Quad, m_istr, ifal)
                            tri26 = New DatiPoligono(x26, TipoPoligono.TriDx, m_istr, m_ifal)

                            Return New DatiPoligono() {tri26, quad20}
                        End If
                    Else

                        ' No cut on the sin side: V0 and V3 stay whole and only the V1–V2 edge is
                        ' split.
                        If Hsup_quad1 > prec AndAlso dy1 > prec Then
                            xq21 = New G2dPoligono(4)
                            xq21.Vertice(0) = m_pol.Vertice(0)
                            xq21.Vertice(1) = m_pol.Vertice(1) + dy1 / Hinf_quad1 * (m_pol.Vertice(2) - m_pol.Vertice(1))
                            xq21.Vertice(2) = m_pol.Vertice(2) + Hsup_quad1 / Hinf_quad1 * (m_pol.Vertice(1) - m_pol.Vertice(2))
                            xq21.Vertice(3) = m_pol.Vertice(3)

                            x28 = New G2dPoligono(3)
                            x28.Vertice(0) = m_pol.Vertice(3)
                            x28.Vertice(1) = xq21.Vertice(2)
                            x28.Vertice(2) = m_pol.Vertice(2)

                            x27 = New G2dPoligono(3)
                            x27.Vertice(0) = m_pol.Vertice(0)
                            x27.Vertice(1) = m_pol.Vertice(1)
                            x27.Vertice(2) = xq21.Vertice(1)

                            tri28 = New DatiPoligono(x28, TipoPoligono.TriSx, m_istr, m_ifal)
                            quad21 = New DatiPoligono(xq21, TipoPoligono.Quad, m_istr, ifal)
                            tri27 = New DatiPoligono(x27, TipoPoligono.TriSx, m_istr, m_ifal)

                            Return New DatiPoligono() {tri27, quad21, tri28}

                        ElseIf Hsup_quad1 > prec Then
                            ' Only the des upper cut: the triangle V3, cut, V2 keeps m_ifal and
                            ' the quad with V0, V1 and V3 takes ifal.
                            x29 = New G2dPoligono(3)
                            x29.Vertice(0) = m_pol.Vertice(3)
                            x29.Vertice(1) = m_pol.Vertice(2) + Hsup_quad1 / Hinf_quad1 * (m_pol.Vertice(1) - m_pol.Vertice(2))
                            x29.Vertice(2) = m_pol.Vertice(2)

                            xq22 = New G2dPoligono(4)
                            xq22.Vertice(0) = m_pol.Vertice(0)
                            xq22.Vertice(1) = m_pol.Vertice(1)
                            xq22.Vertice(2) = x29.Vertice(1)
                            xq22.Vertice(3) = m_pol.Vertice(3)

                            tri29 = New DatiPoligono(x29, TipoPoligono.TriSx, m_istr, m_ifal)
                            quad22 = New DatiPoligono(xq22, TipoPoligono.Quad, m_istr, ifal)

                            Return New DatiPoligono() {quad22, tri29}

                        ElseIf dy1 > prec Then
                            ' Only the des lower cut: the triangle V0, V1, cut keeps m_ifal and
                            ' the quad reaching V2 and V3 takes ifal.
                            xq23 = New G2dPoligono(4)
                            xq23.Vertice(0) = m_pol.Vertice(0)
                            xq23.Vertice(1) = m_pol.Vertice(1) + dy1 / Hinf_quad1 * (m_pol.Vertice(2) - m_pol.Vertice(1))
                            xq23.Vertice(2) = m_pol.Vertice(2)
                            xq23.Vertice(3) = m_pol.Vertice(3)

                            x30 = New G2dPoligono(3)
                            x30.Vertice(0) = m_pol.Vertice(0)
                            x30.Vertice(1) = m_pol.Vertice(1)
                            x30.Vertice(2) = xq23.Vertice(1)

                            quad23 = New DatiPoligono(xq23, TipoPoligono.Quad, m_istr, ifal)
                            tri30 = New DatiPoligono(x30, TipoPoligono.TriSx, m_istr, m_ifal)

                            Return New DatiPoligono() {tri30, quad23}
                        Else
                            'strisce originali che delimitano un poligono
                            m_ifal = ifal
                            ' No cut on either side of the quad, so Me is retagged in place with
                            ' ifal, creating no new objects.
                            m_mat = CreaTipoMateriale(m_istr, m_ifal)
                            Return New DatiPoligono() {Me}
                        End If

                    End If
                Case Else
                    ' Shapes other than TriSx, TriDx and Quad are returned unchanged even when the
                    ' overlap tests above did not exit early.
                    Return New DatiPoligono() {Me}
            End Select

        End Function
#End Region

    End Class

End Class
