Imports MideVan

Partial Public Class Vista3D

    ''' <summary>
    ''' Builds the 3-D scene of the corbel from the model that Principale computed. x and y are
    ''' those of the side view (y up), z is the y of the plan view, so the outline runs across the
    ''' width in z. The check boxes pick the axes, the concrete (see-through or not), the bars
    ''' (round bars or axis lines) and the loads.
    ''' </summary>
    Private Sub Disegno3D(ByVal prims As List(Of MideVan.XnaElemento))
        Dim k, j As Integer
        Dim z0, z1, dia As Double

        ' Width of the corbel: the plan outline's extent in y.
        z0 = Double.MaxValue
        z1 = Double.MinValue
        For Each p As G2dPunto In gm2_polVertPianta
            z0 = Math.Min(z0, p.y)
            z1 = Math.Max(z1, p.y)
        Next

        If cb_assi.Checked Then
            Dim la As Double = Math.Max(gm1_Hi, gm1_B)
            Dim o As New G3dPunto(0, 0, 0)
            prims.Add(New MideVan.XnaElePolilinea({o, New G3dPunto(la, 0, 0)}, 0, Disegno3DConvertiColore(Color.Red)))
            prims.Add(New MideVan.XnaElePolilinea({o, New G3dPunto(0, la, 0)}, 0, Disegno3DConvertiColore(Color.Green)))
            prims.Add(New MideVan.XnaElePolilinea({o, New G3dPunto(0, 0, la)}, 0, Disegno3DConvertiColore(Color.Blue)))
        End If

        If cb_mensola.Checked Then
            Dim ccls As Color = Color.FromArgb(If(cb_mens_trasp.Checked, 100, 255), Color.Gray)
            prims.Add(New MideVan.XnaEleSolidoEstruso(gm2_polVert, z0, z1, Disegno3DConvertiColore(ccls)))
        End If

        If cb_ferri.Checked Then
            ' Main bars: the side polyline repeated fm1_num times across the width, fm2_pas apart.
            dia = If(cb_ferri_pieni.Checked, fm1_phi, 0)
            For k = 0 To fm1_num - 1
                Dim z As Double = fm2_polVertFrPrcPianta(0).y + fm2_pas * k
                Dim ver(fm2_polVertFrPrc.Length - 1) As G3dPunto
                For j = 0 To fm2_polVertFrPrc.Length - 1
                    ver(j) = New G3dPunto(fm2_polVertFrPrc(j).x, fm2_polVertFrPrc(j).y, z)
                Next
                prims.Add(New MideVan.XnaElePolilinea(ver, dia, Disegno3DConvertiColore(Color.Blue)))
            Next

            ' Horizontal stirrups: the closed plan loop, at the height of each leg of the side view.
            dia = If(cb_ferri_pieni.Checked, so1_phi, 0)
            For j = 1 To so2_numTot - 1
                Dim ver(4) As G3dPunto
                For k = 0 To 3
                    ver(k) = New G3dPunto(so2_polVertStfOrzPianta(k).x, so2_polVertStfOrz(j, 0).y, so2_polVertStfOrzPianta(k).y)
                Next
                ver(4) = ver(0)
                prims.Add(New MideVan.XnaElePolilinea(ver, dia, Disegno3DConvertiColore(Color.Red)))
            Next

            ' Vertical stirrups: a closed loop in the plane x = const, from the side leg's ends and
            ' the plan leg's ends; the second set of a double corbel steps the other way.
            If sv1_presente Then
                dia = If(cb_ferri_pieni.Checked, sv1_phi, 0)
                For k = 0 To sv2_numTot - 1
                    Disegno3DStaffaVerticale(prims, sv2_polVertStfVrt(k, 0), sv2_polVertStfVrt(k, 1), sv2_polVertStfVrtPianta(0).y, sv2_polVertStfVrtPianta(1).y, dia)
                    If gm1_MensDoppia Then
                        Disegno3DStaffaVerticale(prims, sv2_polVertStfVrt(k, 2), sv2_polVertStfVrt(k, 3), sv2_polVertStfVrtPianta(2).y, sv2_polVertStfVrtPianta(3).y, dia)
                    End If
                Next
            End If
        End If

        If cb_carichi.Checked Then
            ' The load plate across the whole width, with the two force arrows (20 long, as in the
            ' drawing without forces) at mid-width; a double corbel gets its mirror image.
            Dim g() As G2dPunto = gm2_polVert
            Dim zm As Double = (z0 + z1) * 0.5
            For Each s As Integer In If(gm1_MensDoppia, {1, -1}, {1})
                Dim xc As Double = s * (g(5).x + gm1_ac)
                Dim yc As Double = g(5).y + pt1_spes
                Dim pia() As G2dPunto = {New G2dPunto(xc - pt1_larg * 0.5, g(5).y), New G2dPunto(xc + pt1_larg * 0.5, g(5).y),
                                         New G2dPunto(xc + pt1_larg * 0.5, yc), New G2dPunto(xc - pt1_larg * 0.5, yc)}
                prims.Add(New MideVan.XnaEleSolidoEstruso(pia, z0, z1, Disegno3DConvertiColore(Color.FromArgb(255, 92, 113, 254))))
                Disegno3DFreccia(prims, New G3dPunto(xc, yc + 20, zm), New G3dPunto(xc, yc, zm))
                Disegno3DFreccia(prims, New G3dPunto(xc, yc, zm), New G3dPunto(xc + s * 20, yc, zm))
            Next
        End If
    End Sub

    Private Sub Disegno3DStaffaVerticale(ByVal prims As List(Of MideVan.XnaElemento), ByVal pa As G2dPunto, ByVal pb As G2dPunto, ByVal za As Double, ByVal zb As Double, ByVal dia As Double)
        Dim ver() As G3dPunto = {New G3dPunto(pa.x, pa.y, za), New G3dPunto(pb.x, pb.y, za),
                                 New G3dPunto(pb.x, pb.y, zb), New G3dPunto(pa.x, pa.y, zb),
                                 New G3dPunto(pa.x, pa.y, za)}
        prims.Add(New MideVan.XnaElePolilinea(ver, dia, Disegno3DConvertiColore(Color.Orange)))
    End Sub

    ''' <summary>
    ''' A red arrow from p0 to p1, both at the same z: the shaft, then a head of two strokes a
    ''' quarter of its length long, in that x-y plane.
    ''' </summary>
    Private Sub Disegno3DFreccia(ByVal prims As List(Of MideVan.XnaElemento), ByVal p0 As G3dPunto, ByVal p1 As G3dPunto)
        Dim col As Microsoft.Xna.Framework.Color = Disegno3DConvertiColore(Color.Red)
        Dim dx As Double = (p1.x - p0.x) * 0.25
        Dim dy As Double = (p1.y - p0.y) * 0.25
        prims.Add(New MideVan.XnaElePolilinea({p0, p1}, 0, col))
        prims.Add(New MideVan.XnaElePolilinea({New G3dPunto(p1.x - dx - dy * 0.5, p1.y - dy + dx * 0.5, p1.z), p1,
                                                New G3dPunto(p1.x - dx + dy * 0.5, p1.y - dy - dx * 0.5, p1.z)}, 0, col))
    End Sub

End Class
