' Draws a reinforced element into an ICadDisegno: the section outline with its fill, the
' dimensions, the applied loads, the plan view and the reinforcement bars. There is also a helper
' that fits an image into a rectangle. None of the routines compute geometry. They read
' module-level arrays and flags (gm2_polVert, gm2_polVertPianta, fm2_*, so2_*, sv2_*,
' gm1_MensDoppia, sv1_presente), which must already be filled before any call. Each routine adds
' its own styles to dis.Stili and switches the active stroke and hatch by index or name. Most of
' them put the active stroke back to index 0 at the end, so the next routine starts from the
' default.
Option Strict Off
Option Explicit On

Imports MideVan
Imports MideVan.Cad
Imports MideVan.Risorse


Module Disegni

    ''' <summary>
    ''' Fill choices for the concrete outline, turned into hatch settings by tipo_disegno: linear
    ''' gradient, tiled image on white, backward diagonal pattern, or an invisible hatch.
    ''' </summary>
    Public Enum Tipo_Riempimento
        Gradiente
        Cls
        Dagonali
        Vuoto
    End Enum

    ''' <summary>
    ''' How bars are drawn. Assi draws only the centre lines in the default stroke. Colore draws
    ''' them with a stroke style as wide as the bar diameter, under the "Nascosto" hatch, and adds
    ''' circles. Campitura keeps the default stroke for the lines but still adds the circles.
    ''' </summary>
    Public Enum Tipo_Riempimento_ferri
        Assi
        Colore
        Campitura
    End Enum

    ''' <summary>
    ''' Adds the section outline as one polygon built from gm2_polVert. Only the polygon's vertices
    ''' are reassigned here, so the entries of gm2_polVert are not written. With Zoom set, the shape
    ''' is stretched: the first vertex and the closing vertex move up by 55, and vertices 6 to 8
    ''' move down by 20. The closing vertex is index 10 for a single element and 13 for a double
    ''' one, so the array needs at least 11 or 14 points.
    ''' </summary>
    Public Sub DisegnaMensola(ByVal dis As ICadDisegno, ByVal tr As Tipo_Riempimento, Optional Zoom As Boolean = False)
        Dim k As Integer
        Dim Poliligna As New G2dPoligono(gm2_polVert.Length)
        For k = 0 To gm2_polVert.Length - 1
            Poliligna.Vertice(k) = gm2_polVert(k)
        Next
        ' The hatch style is created and filled in before the polygon is added, so the outline is
        ' drawn with the chosen fill.
        Dim sre As CadStileRetino = dis.Stili.AggiungiStileRetino(True)
        tipo_disegno(tr, sre)
        If Zoom Then
            If Not gm1_MensDoppia Then
                Poliligna.Vertice(1) = Poliligna.Vertice(1).Traslato(0, 55)
                ' Vertex 0 is copied from the moved vertex 1, so the start of the outline follows
                ' the shift instead of leaving a stray edge.
                Poliligna.Vertice(0) = Poliligna.Vertice(1)
                Poliligna.Vertice(10) = Poliligna.Vertice(10).Traslato(0, 55)
            Else
                Poliligna.Vertice(1) = Poliligna.Vertice(1).Traslato(0, 55)
                Poliligna.Vertice(0) = Poliligna.Vertice(1)
                Poliligna.Vertice(13) = Poliligna.Vertice(13).Traslato(0, 55)
            End If
            Poliligna.Vertice(8) = Poliligna.Vertice(8).Traslato(0, -20)
            Poliligna.Vertice(7) = Poliligna.Vertice(7).Traslato(0, -20)
            Poliligna.Vertice(6) = Poliligna.Vertice(6).Traslato(0, -20)
        End If
        dis.AggiungiPoligono(Poliligna)
    End Sub

    ''' <summary>
    ''' Adds horizontal and vertical dimensions in blue to the section outline, using a square-tick
    ''' dimension style with text height altTxtQ. The plan-related dimensions are added only when
    ''' Pianta is True. These are the top run, the run to g(4) raised by 40, the overall width
    ''' between g(1) and g(ilim2), and the span between plan vertices 3 and 4. The dimension at
    ''' gm1_ac from g(5) and the vertical heights are always added.
    ''' </summary>
    Public Sub DisegnaQuoteMensola(dis As ICadDisegno, ByVal altTxtQ As Single, Optional ByVal Pianta As Boolean = True)
        Dim g() As G2dPunto = gm2_polVert
        Dim aq As G2d.Allineamento
        Dim ilim2 As Integer

        Dim distq As Integer
        distq = 10

        Dim csq As CadStileQuota = dis.Stili.AggiungiStileQuota(altTxtQ, "Arial", True)
        csq.StilePuntaFreccia = Cad.TipoPuntaFreccia.Quadrata
        csq.Linea.Spessore = 0.1
        csq.Estensione.Spessore = 0.1
        csq.DistanzaEstensione = 5
        csq.DimensioniPuntaFreccia = 1
        csq.AdattaTesto = False

        aq = New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Sotto)

        ' v starts as the direction from g(8) to g(6). It is turned 90 degrees and cut to length
        ' distq (10), so every dimension line is offset 10 units to one side of the measured edge.
        ' The same v is reused for the next two dimensions.
        Dim v As New G2dVettore(g(8), g(6))
        Dim p As G2dPunto = G2d.PuntoMedio(g(8), g(6), 0.5)
        v.Ruota90a()
        v.Modulo = distq
        If Pianta = True Then
            dis.AggiungiQuota(g(8), g(6), p.Traslato(v), Cad.TipoQuota.Orizzontale, aq, , Color.Blue)
        End If

        p = G2d.PuntoMedio(g(6), g(4).Traslato(0, 40), 0.5)
        If Pianta = True Then
            dis.AggiungiQuota(g(6), g(4).Traslato(0, 40), p.Traslato(v), Cad.TipoQuota.Orizzontale, aq, , Color.Blue)
        End If

        p = G2d.PuntoMedio(g(5), g(5).Traslato(gm1_ac, 0), 0.5)
        ' Dimensions the distance gm1_ac measured from g(5). Both ends are raised by 20 so this
        ' dimension does not sit on the outline edge.
        dis.AggiungiQuota(g(5).Traslato(0, 20), g(5).Traslato(gm1_ac, 20), p.Traslato(v), Cad.TipoQuota.Orizzontale, aq, , Color.Blue)

        ' The far end of the outline is vertex 13 when the element is double and vertex 10
        ' otherwise. This matches the vertex choice in DisegnaMensola.
        If gm1_MensDoppia = True Then
            ilim2 = 13
        Else
            ilim2 = 10
        End If
        v = New G2dVettore(g(1), g(ilim2))
        p = G2d.PuntoMedio(g(1), g(ilim2), 0.5)
        v.Ruota90a()
        v.Modulo = distq
        If Pianta = True Then
            dis.AggiungiQuota(g(ilim2), g(1), p.Traslato(v), Cad.TipoQuota.Orizzontale, aq, , Color.Blue)
        End If

        ' The offset is recomputed from the g(4) to g(3) edge. The optional dimension below and
        ' the plan dimension reuse this offset.
        v = New G2dVettore(g(4), g(3))
        p = G2d.PuntoMedio(g(4), g(3), 0.5)
        v.Ruota90a()
        v.Modulo = distq
        dis.AggiungiQuota(g(3), g(4), p.Traslato(v), Cad.TipoQuota.Verticale, aq, , Color.Blue)

        If gm1_S2 > 0 Then
            ' Drawn only when gm1_S2 is positive. The start is g(2) moved across to g(3)'s x, so
            ' the dimension measures the pure vertical gap between g(2) and g(3).
            p = G2d.PuntoMedio(g(2).Traslato(g(3).x - g(2).x, 0), g(3), 0.5)
            dis.AggiungiQuota(g(2).Traslato(g(3).x - g(2).x, 0), g(3), p.Traslato(v), Cad.TipoQuota.Verticale, aq, , Color.Blue)
        End If

        If Pianta = True Then
            p = G2d.PuntoMedio(gm2_polVertPianta(3), gm2_polVertPianta(4), 0.5)
            dis.AggiungiQuota(gm2_polVertPianta(3), gm2_polVertPianta(4), p.Traslato(v), Cad.TipoQuota.Verticale, aq, , Color.Blue)
        End If
    End Sub

    ''' <summary>
    ''' Draws the bearing plate and the load arrows with their labels. When dis_forze is True, the
    ''' arrows are scaled from the design loads cr1_Fed(ind) and cr1_Hed(ind), and an arrow is drawn
    ''' only when its load is non-zero. When dis_forze is False, fixed 20-unit arrows and bare
    ''' "Hed"/"Fed" labels are drawn. rel enlarges the text and drops the " Sest. n" suffix, where n
    ''' is ind+1.
    ''' </summary>
    Public Sub DisegnaCarichi(dis As ICadDisegno, ByVal dis_forze As Boolean, ByVal ind As Integer, Optional rel As Boolean = False)
        dis.Stili.AttivaStileTratto(0)
        dis.Stili.AttivaStileRetino(0)
        Dim alt As Double
        Dim base As Double
        Dim v1 As G2dVettore
        Dim v2 As G2dVettore

        Dim csq As CadStileTratto = dis.Stili.AggiungiStileTratto(0.1, True)
        csq.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        csq.UsaRiempimento = True
        csq.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        csq.Riempimento.Colore = Color.Blue


        Dim g() As G2dPunto = gm2_polVert
        Dim poliligna As New G2dPoligono(4)
        ' The plate is pt1_larg wide and pt1_spes thick, centred at gm1_ac from g(5). cent, the
        ' midpoint of its top edge, is where both arrows end.
        poliligna.Vertice(0) = g(5).Traslato(gm1_ac - pt1_larg * 0.5, 0)
        poliligna.Vertice(1) = g(5).Traslato(gm1_ac + pt1_larg * 0.5, 0)
        poliligna.Vertice(2) = poliligna.Vertice(1).Traslato(0, pt1_spes)
        poliligna.Vertice(3) = poliligna.Vertice(0).Traslato(0, pt1_spes)
        dis.AggiungiPoligono(poliligna, , Color.FromArgb(255, 92, 113, 254))
        Dim cent As G2dPunto = G2d.PuntoMedio(poliligna.Vertice(2), poliligna.Vertice(3), 0.5)

        dis.Stili.AttivaStileTratto(0)
        dis.Stili.AttivaStileRetino(0)
        Dim aRaggio As New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Sotto)
        Dim csv As CadStileVettore = dis.Stili.AggiungiStileVettore(1, "Arial", True)
        csv.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        csv.ScalaAstaDaModulo = 1
        If rel Then
            csv.Testo.Altezza = 5
        Else
            csv.Testo.Altezza = 3
        End If
        csv.DimensioniPuntaFreccia = 2
        csv.Asta.Spessore = 0.5
        csv.StilePuntaFreccia = Cad.TipoPuntaFreccia.FrecciaPiena
        If dis_forze Then
            Dim offset As Double = 30
            Dim pFreccia As Double = 5
            ' The larger load gets a 30-unit arrow, and the smaller one is scaled in proportion
            ' but never below 5. Example: Fed=100, Hed=-20 gives alt=30 and base=-max(6,5)=-6.
            ' Example: Fed=10, Hed=40 gives alt=max(7.5,5)=7.5 and base=30. With Hed=0, Math.Sign
            ' makes base 0, and that arrow is not drawn anyway.
            If cr1_Fed(ind) > Math.Abs(cr1_Hed(ind)) Then
                base = Math.Max(Math.Abs(cr1_Hed(ind)) * offset / cr1_Fed(ind), pFreccia) * Math.Sign(cr1_Hed(ind))
                alt = offset
            Else
                alt = Math.Max(cr1_Fed(ind) * offset / Math.Abs(cr1_Hed(ind)), pFreccia)
                base = offset * Math.Sign(cr1_Hed(ind))
            End If
        Else
            base = 20
            alt = 20
        End If

        v1 = New G2dVettore(cent, cent.Traslato(base, 0))
        ' v2 runs from alt above cent down to cent, so the vertical arrow points down onto the
        ' plate. It is placed starting v2.Modulo above cent.
        v2 = New G2dVettore(cent.Traslato(0, alt), cent)
        If dis_forze Then
            If cr1_Hed(ind) <> 0 Then dis.AggiungiVettore(cent, v1, True, aRaggio, , Color.Red)
            If cr1_Fed(ind) <> 0 Then dis.AggiungiVettore(cent.Traslato(0, v2.Modulo), v2, True, aRaggio, , Color.Red)
        Else
            dis.AggiungiVettore(cent, v1, True, aRaggio, , Color.Red)
            dis.AggiungiVettore(cent.Traslato(0, v2.Modulo), v2, True, aRaggio, , Color.Red)
        End If

        Dim p11 As G2dPunto = cent.Traslato(-cent.x * 2, 0)
        Dim st As CadStileTesto
        If rel Then
            st = dis.Stili.AggiungiStileTesto(3.5, "Arial", True)
        Else
            st = dis.Stili.AggiungiStileTesto(2, "Arial", True)
        End If
        st.UsaBordo = True
        st.UsaSfondo = True
        st.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        st.RiempimentoSfondo.Colore = Color.FromArgb(150, 192, 255, 192)
        st.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
        st.RiempimentoBordo.Colore = Color.LimeGreen
        If dis_forze = True Then
            If rel Then
                ' Hed is printed as an absolute value, because its sign is already shown by the
                ' arrow pointing left or right.
                If cr1_Hed(ind) <> 0 Then dis.AggiungiTesto(cent.Traslato(22, 2), " Hed = " & Math.Abs(cr1_Hed(ind)).ToString & " daN", 0, aRaggio, , Color.Black)
                If cr1_Fed(ind) <> 0 Then dis.AggiungiTesto(cent.Traslato(2, 22), " Fed = " & cr1_Fed(ind).ToString & " daN", 0, aRaggio, , Color.Black)

            Else
                If cr1_Hed(ind) <> 0 Then dis.AggiungiTesto(cent.Traslato(22, 2), " Hed = " & Math.Abs(cr1_Hed(ind)).ToString & " daN, Sest. " & (ind + 1).ToString, 0, aRaggio, , Color.Black)
                If cr1_Fed(ind) <> 0 Then dis.AggiungiTesto(cent.Traslato(2, 22), " Fed = " & cr1_Fed(ind).ToString & " daN, Sest. " & (ind + 1).ToString, 0, aRaggio, , Color.Black)
            End If
        Else
            dis.AggiungiTesto(cent.Traslato(22, 2), " Hed ", 0, aRaggio, , Color.Black)
            dis.AggiungiTesto(cent.Traslato(2, 22), " Fed ", 0, aRaggio, , Color.Black)
        End If

    End Sub

    ''' <summary>
    ''' Draws the plan view. The fill comes from tipo_disegno on gm2_polVertPianta. Solid lines join
    ''' plan vertices 6–1, plus 8–13 for a double element. Thin dashed lines join 2–5, plus 9–12
    ''' when double. A half-transparent rectangle, pt1_larg wide and gm1_B deep, is placed at gm1_ac
    ''' from vertex 1, matching the plate in DisegnaCarichi.
    ''' </summary>
    Public Sub DisegnaMensolaPianta(ByVal dis As ICadDisegno, ByVal tr As Tipo_Riempimento)
        Dim k As Integer
        Dim Poliligna As New G2dPoligono(gm2_polVertPianta.Length)
        For k = 0 To gm2_polVertPianta.Length - 1
            Poliligna.Vertice(k) = gm2_polVertPianta(k)
        Next
        Dim sre As CadStileRetino = dis.Stili.AggiungiStileRetino(True)
        tipo_disegno(tr, sre)
        dis.AggiungiPoligono(Poliligna)


        If gm1_MensDoppia = False Then
            dis.AggiungiSegmento(gm2_polVertPianta(6), gm2_polVertPianta(1))
        Else
            dis.AggiungiSegmento(gm2_polVertPianta(6), gm2_polVertPianta(1))
            dis.AggiungiSegmento(gm2_polVertPianta(8), gm2_polVertPianta(13))
        End If
        '----------------------------------------------------------------------------
        Dim s3 As CadStileTratto = dis.Stili.AggiungiStileTratto(2, True)
        s3.Tratto.Spessore = 0.1
        ' The dash pattern of 0.3 on and 0.3 off, in a 0.1 stroke, marks the hidden edges. This
        ' style stays active only until both stroke and hatch are put back to 0 further down.
        s3.Tratto.Tratteggio = {0.3F, 0.3F}
        dis.Stili.AttivaStileTratto(s3.Indice)
        dis.Stili.AttivaStileRetino("Nascosto")

        If gm1_MensDoppia = False Then
            dis.AggiungiSegmento(gm2_polVertPianta(2), gm2_polVertPianta(5))
        Else
            dis.AggiungiSegmento(gm2_polVertPianta(5), gm2_polVertPianta(2))
            dis.AggiungiSegmento(gm2_polVertPianta(9), gm2_polVertPianta(12))
        End If
        '-------------------------------------------------------------------------
        dis.Stili.AttivaStileTratto(0)
        dis.Stili.AttivaStileRetino(0)
        Dim Poliligna1 As New G2dPoligono(4)
        Poliligna1.Vertice(0) = Poliligna.Vertice(1).Traslato(gm1_ac - pt1_larg * 0.5, 0)
        Poliligna1.Vertice(1) = Poliligna1.Vertice(0).Traslato(pt1_larg, 0)
        Poliligna1.Vertice(2) = Poliligna1.Vertice(1).Traslato(0, gm1_B)
        Poliligna1.Vertice(3) = Poliligna1.Vertice(0).Traslato(0, gm1_B)
        dis.AggiungiPoligono(Poliligna1, , Color.FromArgb(100, 92, 113, 254))

    End Sub

    ''' <summary>
    ''' Draws all reinforcement, first in section and then in plan, using the same td mode for both.
    ''' </summary>
    Public Sub DisegnaFerri(dis As ICadDisegno, ByVal td As Tipo_Riempimento_ferri)
        DisegnaFerriMensola(dis, td)
        DisegnaFerriMensolaPianta(dis, td)
    End Sub

    ''' <summary>
    ''' Draws the section-view bars in a fixed order: main bar, horizontal stirrups, then vertical
    ''' stirrups. Each routine resets the active styles at its start.
    ''' </summary>
    Public Sub DisegnaFerriMensola(dis As ICadDisegno, ByVal td As Tipo_Riempimento_ferri)
        DIsegnaFerroPrincipale(dis, td)
        DIsegnaStaffeOrizz(dis, td)
        DIsegnaStaffeVert(dis, td)

    End Sub
    ''' <summary>
    ''' Draws the main bar as an open blue polyline through fm2_polVertFrPrc. In Colore mode it uses
    ''' a stroke as wide as fm1_phi. Only the stroke is reset to 0 afterwards, and the following
    ''' routines reset both stroke and hatch when they start.
    ''' </summary>
    Public Sub DIsegnaFerroPrincipale(dis As ICadDisegno, ByVal td As Tipo_Riempimento_ferri)


        dis.Stili.AttivaStileTratto(0)
        dis.Stili.AttivaStileRetino(0)

        Dim i As Integer
        Dim cst As CadStileTratto = dis.Stili.AggiungiStileTratto(fm1_phi, False)
        cst.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        cst.UsaRiempimento = True
        cst.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        cst.Riempimento.Colore = Color.Blue

        Dim polilinea As New G2dPolilinea(fm2_polVertFrPrc.Length)
        For i = 0 To fm2_polVertFrPrc.Length - 1
            polilinea.Vertice(i) = fm2_polVertFrPrc(i)
        Next i

        If td = Tipo_Riempimento_ferri.Colore Then
            dis.Stili.AttivaStileTratto(cst.Indice)
        End If
        If td = Tipo_Riempimento_ferri.Colore Then
            dis.Stili.AttivaStileRetino("Nascosto")
        End If


        dis.AggiungiPolilinea(polilinea, , Color.Blue)
        dis.Stili.AttivaStileTratto(0)



    End Sub

    ''' <summary>
    ''' Draws each horizontal stirrup row as a red segment between so2_polVertStfOrz(j,0) and (j,1).
    ''' Rows 1 to so2_numTot-1 are drawn, so row 0 is not. Unless the mode is Assi, circles of size
    ''' so1_phi are added at both ends with stroke style 1.
    ''' </summary>
    Public Sub DIsegnaStaffeOrizz(dis As ICadDisegno, ByVal td As Tipo_Riempimento_ferri)
        dis.Stili.AttivaStileTratto(0)
        dis.Stili.AttivaStileRetino(0)
        Dim j As Integer
        Dim cst As CadStileTratto = dis.Stili.AggiungiStileTratto(so1_phi, False)
        cst.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        cst.UsaRiempimento = True
        cst.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        cst.Riempimento.Colore = Color.Red
        If td = Tipo_Riempimento_ferri.Colore Then
            dis.Stili.AttivaStileTratto(cst.Indice)
        End If
        If td = Tipo_Riempimento_ferri.Colore Then
            dis.Stili.AttivaStileRetino("Nascosto")
        End If
        For j = 1 To so2_numTot - 1
            dis.AggiungiSegmento(so2_polVertStfOrz(j, 0), so2_polVertStfOrz(j, 1), , Color.Red)
        Next
        If td <> Tipo_Riempimento_ferri.Assi Then
            dis.Stili.AttivaStileTratto(1)
            dis.Stili.AttivaStileRetino(0)
            For j = 1 To so2_numTot - 1
                dis.AggiungiCerchio(so2_polVertStfOrz(j, 0), so1_phi, , Color.Red)
                dis.AggiungiCerchio(so2_polVertStfOrz(j, 1), so1_phi, , Color.Red)
            Next
            dis.Stili.AttivaStileTratto(0)
        End If

        dis.Stili.AttivaStileTratto(0)
        'fine disegno staffe orizzontali

    End Sub


    ''' <summary>
    ''' Draws the vertical stirrups in orange, only when sv1_presente is True. Columns 0–1 of
    ''' sv2_polVertStfVrt hold one side. Columns 2–3 hold the mirrored side and are used only for a
    ''' double element. The segment loop runs up to sv2_numTot inclusive, while the circle loop
    ''' stops at sv2_numTot-1.
    ''' </summary>
    Public Sub DIsegnaStaffeVert(dis As ICadDisegno, ByVal td As Tipo_Riempimento_ferri)
        dis.Stili.AttivaStileTratto(0)
        dis.Stili.AttivaStileRetino(0)
        Dim k As Integer
        Dim cst As CadStileTratto = dis.Stili.AggiungiStileTratto(sv1_phi, False)
        cst.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        cst.UsaRiempimento = True
        cst.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        cst.Riempimento.Colore = Color.Orange

        If sv1_presente = True Then
            If td = Tipo_Riempimento_ferri.Colore Then
                dis.Stili.AttivaStileTratto(cst.Indice)
            End If
            If td = Tipo_Riempimento_ferri.Colore Then
                dis.Stili.AttivaStileRetino("Nascosto")
            End If
            For k = 0 To sv2_numTot
                dis.AggiungiSegmento(sv2_polVertStfVrt(k, 0), sv2_polVertStfVrt(k, 1), , Color.Orange)
                If gm1_MensDoppia Then
                    dis.AggiungiSegmento(sv2_polVertStfVrt(k, 2), sv2_polVertStfVrt(k, 3), , Color.Orange)
                End If
            Next
            If td <> Tipo_Riempimento_ferri.Assi Then
                dis.Stili.AttivaStileTratto(1)
                dis.Stili.AttivaStileRetino(0)
                For k = 0 To sv2_numTot - 1
                    dis.AggiungiCerchio(sv2_polVertStfVrt(k, 0), sv1_phi, , Color.Orange)
                    dis.AggiungiCerchio(sv2_polVertStfVrt(k, 1), sv1_phi, , Color.Orange)
                    If gm1_MensDoppia = True Then
                        dis.AggiungiCerchio(sv2_polVertStfVrt(k, 2), sv1_phi, , Color.Orange)
                    End If
                    If gm1_MensDoppia = True Then
                        dis.AggiungiCerchio(sv2_polVertStfVrt(k, 3), sv1_phi, , Color.Orange)
                    End If

                Next

                dis.Stili.AttivaStileTratto(0)
            End If
        End If

        dis.Stili.AttivaStileTratto(0)
        'fine disegno staffe verticali
    End Sub

    ''' <summary>
    ''' Draws the plan-view reinforcement. The three stroke styles (main, horizontal and vertical
    ''' bars) are all created first and then picked per group. Main bars are repeated fm1_num times,
    ''' spaced fm2_pas along y. The horizontal stirrup is one closed loop. Vertical stirrups are
    ''' repeated sv2_numTot times, spaced sv1_pas along x.
    ''' </summary>
    Public Sub DisegnaFerriMensolaPianta(dis As ICadDisegno, ByVal td As Tipo_Riempimento_ferri)

        dis.Stili.AttivaStileTratto(0)
        dis.Stili.AttivaStileRetino(0)
        Dim k As Integer

        Dim csf As CadStileTratto = dis.Stili.AggiungiStileTratto(fm1_phi, False)
        csf.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        csf.UsaRiempimento = True
        csf.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        csf.Riempimento.Colore = Color.Blue
        Dim css As CadStileTratto = dis.Stili.AggiungiStileTratto(so1_phi, False)
        css.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        css.UsaRiempimento = True
        css.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        css.Riempimento.Colore = Color.Red
        Dim csv As CadStileTratto = dis.Stili.AggiungiStileTratto(sv1_phi, False)
        csv.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
        csv.UsaRiempimento = True
        csv.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        csv.Riempimento.Colore = Color.Orange
        If td = Tipo_Riempimento_ferri.Colore Then
            dis.Stili.AttivaStileTratto(csf.Indice)
        End If
        If td = Tipo_Riempimento_ferri.Colore Then
            dis.Stili.AttivaStileRetino("Nascosto")
        End If
        For k = 0 To fm1_num - 1
            ' Bar k is the base segment fm2_polVertFrPrcPianta(0)–(1) shifted by fm2_pas*k in y.
            ' With fm1_num=3 and fm2_pas=10, the bars sit at offsets 0, 10 and 20.
            dis.AggiungiSegmento(fm2_polVertFrPrcPianta(0).Traslato(0, fm2_pas * k), fm2_polVertFrPrcPianta(1).Traslato(0, fm2_pas * k), , Color.Blue)
        Next
        dis.Stili.AttivaStileTratto(1)
        dis.Stili.AttivaStileRetino(0)
        For k = 0 To fm1_num - 1
            If td <> Tipo_Riempimento_ferri.Assi Then
                dis.AggiungiCerchio(fm2_polVertFrPrcPianta(0).Traslato(0, fm2_pas * k), fm1_phi, , Color.Blue)
                dis.AggiungiCerchio(fm2_polVertFrPrcPianta(1).Traslato(0, fm2_pas * k), fm1_phi, , Color.Blue)
            End If
        Next
        dis.Stili.AttivaStileTratto(0)

        If td = Tipo_Riempimento_ferri.Colore Then
            dis.Stili.AttivaStileTratto(css.Indice)
        End If
        If td = Tipo_Riempimento_ferri.Colore Then
            dis.Stili.AttivaStileRetino("Nascosto")
        End If
        Dim poliligna As New G2dPolilinea(5)
        For k = 0 To 3
            poliligna.Vertice(k) = so2_polVertStfOrzPianta(k)
        Next
        ' Vertex 4 repeats vertex 0, which closes the four-corner stirrup into a loop drawn as a
        ' polyline.
        poliligna.Vertice(4) = poliligna.Vertice(0)
        dis.AggiungiPolilinea(poliligna, , Color.Red)
        If td <> Tipo_Riempimento_ferri.Assi Then
            dis.Stili.AttivaStileTratto(1)
            dis.Stili.AttivaStileRetino(0)
            For k = 0 To 3
                dis.AggiungiCerchio(so2_polVertStfOrzPianta(k), so1_phi, , Color.Red)
            Next
            dis.Stili.AttivaStileTratto(0)
        End If
        'fine disegno staffe orizzontali

        'inizio disegno staffe Verticali

        If sv1_presente = True Then
            If td = Tipo_Riempimento_ferri.Colore Then
                dis.Stili.AttivaStileTratto(csv.Indice)
            End If
            If td = Tipo_Riempimento_ferri.Colore Then
                dis.Stili.AttivaStileRetino("Nascosto")
            End If
            For k = 0 To sv2_numTot - 1
                dis.AggiungiSegmento(sv2_polVertStfVrtPianta(0).Traslato(sv1_pas * k, 0), sv2_polVertStfVrtPianta(1).Traslato(sv1_pas * k, 0), , Color.Orange)
                If gm1_MensDoppia = True Then
                    ' On a double element, the second set starts from points 2–3 and steps by
                    ' -sv1_pas. It therefore spreads in the opposite x direction to the first set.
                    dis.AggiungiSegmento(sv2_polVertStfVrtPianta(2).Traslato(-sv1_pas * k, 0), sv2_polVertStfVrtPianta(3).Traslato(-sv1_pas * k, 0), , Color.Orange)
                End If
            Next

            If td <> Tipo_Riempimento_ferri.Assi Then
                dis.Stili.AttivaStileTratto(1)
                dis.Stili.AttivaStileRetino(0)
                For k = 0 To sv2_numTot - 1
                    dis.AggiungiCerchio(sv2_polVertStfVrtPianta(0).Traslato(sv1_pas * k, 0), sv1_phi, , Color.Orange)
                    dis.AggiungiCerchio(sv2_polVertStfVrtPianta(1).Traslato(sv1_pas * k, 0), sv1_phi, , Color.Orange)
                    If gm1_MensDoppia = True Then
                        dis.AggiungiCerchio(sv2_polVertStfVrtPianta(2).Traslato(-sv1_pas * k, 0), sv1_phi, , Color.Orange)
                    End If
                    If gm1_MensDoppia = True Then
                        dis.AggiungiCerchio(sv2_polVertStfVrtPianta(3).Traslato(-sv1_pas * k, 0), sv1_phi, , Color.Orange)
                    End If
                Next
                dis.Stili.AttivaStileTratto(0)
            End If
        End If
        dis.Stili.AttivaStileTratto(0)
        '----------------------------------------------------------------------------------------------
    End Sub


    ''' <summary>
    ''' Applies the fill for tr to the given hatch style. Vuoto still sets a plain colour type but
    ''' hides the style, so the polygon is drawn with no fill.
    ''' </summary>
    Private Sub tipo_disegno(tr As Tipo_Riempimento, sre As CadStileRetino)

        sre.UsaRiempimento = True
        Select Case tr
            Case Tipo_Riempimento.Gradiente  'gradiente
                sre.Riempimento.Tipo = (CadDatiTinta.TipoRetino.GradienteLineare)
                sre.Riempimento.GradLinColore0 = Color.FromArgb(255, 245, 245, 245)
                sre.Riempimento.GradLinColore1 = Color.FromArgb(255, 90, 90, 90)
                sre.Riempimento.GradLinAngolo = -35.0#
            Case Tipo_Riempimento.Cls  'piastrella
                sre.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
                sre.Riempimento.Colore = Color.White
                sre.Riempimento.Piastrella = Risorse.NomeImmagine.BB
                sre.Riempimento.PiastrellaScala = 0.2
            Case Tipo_Riempimento.Dagonali  'diagonali
                sre.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
                sre.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.DiagonaleIndietro
            Case Tipo_Riempimento.Vuoto 'nessun riempimento
                sre.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
                sre.Visibile = False
        End Select

    End Sub

    ''' <summary>
    ''' Draws img as large as fits inside ret, keeping its aspect ratio and centring it. h is the
    ''' larger of the two shrink ratios. Example: a 200×100 image in a 100×100 box gives h=2, so it
    ''' is drawn 100×50 with Y moved down by 25.
    ''' </summary>
    Public Sub DisegnaImmagineCentrata(ByVal g As System.Drawing.Graphics, ByVal img As System.Drawing.Image, ByVal ret As System.Drawing.RectangleF)
        Dim hi As Single = img.Height / ret.Height
        Dim wi As Single = img.Width / ret.Width
        Dim h As Single = System.Math.Max(hi, wi)
        Dim r As New System.Drawing.RectangleF(ret.X, ret.Y, ret.Width, ret.Height)
        r.Width = img.Width / h
        r.X += 0.5F * (ret.Width - r.Width)
        r.Height = img.Height / h
        r.Y += 0.5F * (ret.Height - r.Height)
        g.DrawImage(img, r)
    End Sub

End Module
