' Builds the columns of a stratigraphy log for ModCarTer. CreaStiliDisegno registers line, hatch
' and text styles in the drawing and stores their indices in class fields. The Disegna* methods
' pass those indices to AggiungiPoligono, AggiungiSegmento and AggiungiCasellaTesto, so
' CreaStiliDisegno must run first on the same drawing. Each column method takes a top-left point
' p0 and a width, and maps an elevation z to y = p0.y - (m_ddi_zmax - z) * m_ddi_scve, so
' m_ddi_zmax sits at p0 and lower elevations go down. The *Titolo methods draw a header box of
' height m_ddi_alti above p0, and layer and aquifer bands are clipped to the window
' m_ddi_zmin..m_ddi_zmax before drawing.
Imports Ambiente
Imports Cad
Imports Geo
Imports Ut
Imports MideVan.Model
Imports MideVan.ProGeo.UMis

Partial Public NotInheritable Class ModCarTer
    Inherits ModModello

    ' stili di disegno
    ' variabili globali per disegno

    Private Sub CreaStiliDisegno(ByVal dis As ICadDisegno, ByVal ind As IndicazioniDisegno)
        ' These factors scale text heights and vertical line widths. They stay 1 unless the
        ' indications are the ModCarTer kind, so the base sizes from m_o apply unchanged.
        Dim fNT As Single = 1.0!
        Dim fPI As Single = 1.0!
        Dim fMP As Single = 1.0!
        Dim fER1 As Single = 1.0!
        Dim fER2 As Single = 1.0!
        ' leggo indicazioni
        If TypeOf (ind) Is ModCarTerIndicazioniDisegno Then
            With CType(ind, ModCarTerIndicazioniDisegno)
                fNT = .CoeDisTesNo
                fPI = .CoeDisTesPi
                fMP = .CoeDisTesMp
                fER1 = .CoeSpeDiaV1
                fER2 = .CoeSpeDiaV2
            End With
        End If
        Dim t As CadStileTratto
        Dim r As CadStileRetino
        Dim te As CadStileTesto
        ' diagramma
        t = dis.Stili.AggiungiStileTratto(m_ddi_lrif0 * m_o.DisDiaSpeCon, False)
        t.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        t.UsaRiempimento = True
        t.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        t.Riempimento.Colore = m_o.DisDiaColBor
        m_str_dgc = t.Indice
        ' This background fill pairs with the outline above: the framed column backgrounds use
        ' m_str_dgc together with m_sre_dgs.
        r = dis.Stili.AggiungiStileRetino(False)
        r.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        r.UsaRiempimento = True
        r.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        r.Riempimento.Colore = m_o.DisDiaColSfo
        m_sre_dgs = r.Indice
        ' titoli
        t = dis.Stili.AggiungiStileTratto(m_ddi_lrif0 * m_o.DisDiaSpeCon, False)
        t.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        t.UsaRiempimento = True
        t.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        t.Riempimento.Colore = m_o.DisTitColBor
        m_str_tic = t.Indice
        r = dis.Stili.AggiungiStileRetino(False)
        r.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        r.UsaRiempimento = True
        r.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
        r.Riempimento.Colore = m_o.DisTitColSfo
        m_sre_tis = r.Indice
        ' verticali
        t = dis.Stili.AggiungiStileTratto(m_ddi_lrif1 * fER1 * m_o.DisDiaSpeVal1, False)
        t.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        t.UsaRiempimento = False
        m_str_dv0 = t.Indice
        t = dis.Stili.AggiungiStileTratto(m_ddi_lrif1 * fER2 * m_o.DisDiaSpeVal2, False)
        t.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        ' This is the dash pattern for the elevation grid lines. Both entries scale with the same
        ' thickness setting as the width, in a 4 to 2 ratio, so the dashes keep their proportion
        ' when the line gets thicker.
        t.Tratto.Tratteggio = New Single() {m_ddi_lrif0 * 4 * m_o.DisDiaSpeVal2, m_ddi_lrif0 * 2 * m_o.DisDiaSpeVal2}
        t.UsaRiempimento = False
        m_str_dv1 = t.Indice
        ' strati
        r = dis.Stili.AggiungiStileRetino(False)
        r.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        r.UsaRiempimento = True
        r.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        r.Riempimento.Colore = m_o.DisTerCol0
        r.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoNonCoesivo
        r.Riempimento.PiastrellaScala = Convert.ToSingle(0.0001 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te0 = r.Indice
        ' The coarse-grained variants share DisTerCol0 and differ only in tile image.
        ' DisegnaStrati picks m_sre_te00 for gravels and m_sre_te01 for sands.
        r = dis.Stili.AggiungiStileRetino(False)
        r.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        r.UsaRiempimento = True
        r.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        r.Riempimento.Colore = m_o.DisTerCol0
        r.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoNonCoesivoGhiaia
        r.Riempimento.PiastrellaScala = Convert.ToSingle(0.0001 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te00 = r.Indice
        r = dis.Stili.AggiungiStileRetino(False)
        r.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        r.UsaRiempimento = True
        r.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        r.Riempimento.Colore = m_o.DisTerCol0
        r.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoNonCoesivoSabbia
        r.Riempimento.PiastrellaScala = Convert.ToSingle(0.0001 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te01 = r.Indice
        ' Fine-grained soils use DisTerCol1 and twice the tile factor, 0.0002 per unit of span, so
        ' the same span of 30 gives 0.006.
        r = dis.Stili.AggiungiStileRetino(False)
        r.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        r.UsaRiempimento = True
        r.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        r.Riempimento.Colore = m_o.DisTerCol1
        r.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoCoesivo
        r.Riempimento.PiastrellaScala = Convert.ToSingle(0.0002 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te1 = r.Indice
        r = dis.Stili.AggiungiStileRetino(False)
        r.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        r.UsaRiempimento = True
        r.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        r.Riempimento.Colore = m_o.DisTerCol1
        r.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoCoesivoLimo
        r.Riempimento.PiastrellaScala = Convert.ToSingle(0.0002 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te10 = r.Indice
        r = dis.Stili.AggiungiStileRetino(False)
        r.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        r.UsaRiempimento = True
        r.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        r.Riempimento.Colore = m_o.DisTerCol1
        r.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoCoesivoArgilla
        r.Riempimento.PiastrellaScala = Convert.ToSingle(0.0002 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te11 = r.Indice
        ' Rock and organic soil each get their own colour, at the coarse-grained tile factor.
        r = dis.Stili.AggiungiStileRetino(False)
        r.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        r.UsaRiempimento = True
        r.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        r.Riempimento.Colore = m_o.DisTerCol2
        r.Riempimento.Piastrella = AppImmaginiStandard.RetinoRoccia
        r.Riempimento.PiastrellaScala = Convert.ToSingle(0.0001 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te2 = r.Indice
        r = dis.Stili.AggiungiStileRetino(False)
        r.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        r.UsaRiempimento = True
        r.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        r.Riempimento.Colore = m_o.DisTerCol3
        r.Riempimento.Piastrella = AppImmaginiStandard.RetinoTerrenoOrganico
        r.Riempimento.PiastrellaScala = Convert.ToSingle(0.0001 * (m_d.Stratigrafia.StrZMax - m_d.Stratigrafia.StrZMin))
        m_sre_te3 = r.Indice
        ' The aquifer fill is a linear gradient at angle 90 between two configured colours, made
        ' translucent with alpha 120 at one end and 80 at the other, so the hatches beneath stay
        ' visible.
        r = dis.Stili.AggiungiStileRetino(False)
        r.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        r.UsaRiempimento = True
        r.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
        r.Riempimento.GradLinColore0 = Col.AssegnaAlpha(m_o.DisFalGrad0, 120)
        r.Riempimento.GradLinColore1 = Col.AssegnaAlpha(m_o.DisFalGrad1, 80)
        r.Riempimento.GradLinAngolo = 90.0!
        m_sre_fal = r.Indice
        ' stili testo
        te = dis.Stili.AggiungiStileTesto(m_ddi_lrif1 * m_o.DisAltTesTit, "Arial", False)
        te.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        te.UsaSfondo = False
        te.UsaBordo = False
        m_ste_tit = te.Indice
        te = dis.Stili.AggiungiStileTesto(m_ddi_lrif1 * fNT *
        m_o.DisAltTesNor, "Arial", False)
        te.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        te.UsaSfondo = False
        m_ste_tno = te.Indice
        te = dis.Stili.AggiungiStileTesto(m_ddi_lrif1 * fPI *
        m_o.DisAltTesPic, "Arial", False)
        te.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        ' A translucent white background (alpha 175) and a black border with Spessore 0 set these
        ' labels apart from the hatches under them.
        te.UsaSfondo = True
        te.RiempimentoSfondo.Tipo =
        CadDatiTinta.TipoRetino.Colore
        te.RiempimentoSfondo.Colore =
        Drawing.Color.FromArgb(175, 255, 255, 255)
        te.UsaBordo = True
        te.TrattoBordo.Spessore = 0
        te.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
        te.RiempimentoBordo.Colore = Drawing.Color.Black
        m_ste_tpi = te.Indice
        ' This style has the same boxed look as the previous one and differs only in its height
        ' factor.
        te = dis.Stili.AggiungiStileTesto(m_ddi_lrif1 * fMP *
        m_o.DisAltTesMpi, "Arial", False)
        te.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        te.UsaSfondo = True
        te.RiempimentoSfondo.Tipo =
        CadDatiTinta.TipoRetino.Colore
        te.RiempimentoSfondo.Colore =
        Drawing.Color.FromArgb(175, 255, 255, 255)
        te.UsaBordo = True
        te.TrattoBordo.Spessore = 0
        te.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
        te.RiempimentoBordo.Colore = Drawing.Color.Black
        m_ste_tmp = te.Indice
    End Sub

    ''' <summary>
    ''' Draws the header of the elevation column: a box from p0 up by m_ddi_alti, filled with the
    ''' title styles, holding "Quota" with the length unit symbol on a second line.
    ''' </summary>
    Private Sub DisegnaQuoteTitolo(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        Dim opzT As OpzTesto = OpzTesto.Predefinito
        Dim poly As G2dPoligono = New G2dPoligono(4)
        poly.Vertice(0) = p0
        poly.Vertice(1) = p0.Traslato(lar, 0)
        poly.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
        poly.Vertice(3) = p0.Traslato(0.0, m_ddi_alti)
        dis.AggiungiPoligono(poly, String.Empty, Drawing.Color.Black, m_str_tic, m_sre_tis)
        ' The unit symbol comes from the unit conventions of the indications, for lengths, and
        ' Environment.NewLine puts it under the word.
        Dim txt As String = "Quota" & Environment.NewLine & ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Lunghezze, opzT.OpzioniSimbolo)
        Dim mar As G2d.MarginiRett = New G2d.MarginiRett(m_ddi_alti / 20)
        ' The text is rotated by PI/2, so the box is anchored at the lower right corner with width
        ' m_ddi_alti and height lar. Swapping the header's dimensions this way lets the rotated
        ' text fill it.
        dis.AggiungiCasellaTesto(p0.Traslato(lar, 0), m_ddi_alti, lar, txt, Math.PI / 2, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, mar, String.Empty, Drawing.Color.Black, m_ste_tit)
    End Sub

    ''' <summary>
    ''' Draws the elevation scale. A framed background spans m_ddi_zmax down to m_ddi_zmin, a strip
    ''' of alternating bands every 50 runs along the right edge, and dashed lines with elevation
    ''' labels every 100 run at the left.
    ''' </summary>
    Private Sub DisegnaQuote(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        Dim a As Boolean
        Dim opzT As OpzTesto = OpzTesto.Predefinito
        ' p1 is the bottom-left corner at m_ddi_zmin. p3 lies at p0's height because its offset
        ' term is zero, so it marks the top at m_ddi_zmax.
        Dim p1 As G2dPunto = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve)
        Dim p2 As G2dPunto = p1.Traslato(lar, 0)
        Dim p3 As G2dPunto = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmax) * m_ddi_scve)
        Dim p4 As G2dPunto = p3.Traslato(lar, 0)
        Dim poly As G2dPoligono = New G2dPoligono(4)
        poly.Vertice(0) = p1
        poly.Vertice(1) = p2
        poly.Vertice(2) = p4
        poly.Vertice(3) = p3
        dis.AggiungiPoligono(poly, String.Empty, Drawing.Color.Black, m_str_dgc, m_sre_dgs)
        Dim sw As Double
        Dim swo As Double
        Dim o As Double
        ' The strip starts at sw and is the larger of 10 % of the width and 10 units. For example,
        ' lar 200 gives Min(180, 190) = 180, and lar 50 gives Min(45, 40) = 40.
        sw = Math.Min(lar * 0.9, lar - 10)
        o = 50.0
        o = Mat.ArrotondaACifraSignificativa(o, 1)
        ' The range is snapped outward to multiples of o so band edges fall on round elevations.
        ' With o 50, zmin -12 and zmax 87 give zi -50 and zf 100.
        Dim zi As Double = Math.Floor(m_ddi_zmin / o) * o
        Dim zf As Double = Math.Ceiling(m_ddi_zmax / o) * o
        ' disegno linee orizzontali
        a = False
        ' Each pass steps zi and takes the band from zi - o to zi, clipped to the window.
        ' Continuing the example, bands -12..0, 0..50 and 50..87 are drawn, the first and last cut
        ' short.
        Do While zi < zf
            zi += o
            ' A band whose top is below the window is skipped. Once a band's bottom reaches the
            ' window top, no later band can be visible, so the loop ends.
            If zi < m_ddi_zmin Then Continue Do
            If zi - o >= m_ddi_zmax Then Exit Do
            poly = New G2dPoligono(4)
            poly.Vertice(0) = p0.Traslato(sw, -m_ddi_scve *
            (m_ddi_zmax - Math.Max(zi - o, m_ddi_zmin)))
            poly.Vertice(1) = p0.Traslato(lar, -m_ddi_scve *
            (m_ddi_zmax - Math.Max(zi - o, m_ddi_zmin)))
            poly.Vertice(3) = p0.Traslato(sw, -m_ddi_scve *
            (m_ddi_zmax - Math.Min(zi, m_ddi_zmax)))
            poly.Vertice(2) = p0.Traslato(lar, -m_ddi_scve *
            (m_ddi_zmax - Math.Min(zi, m_ddi_zmax)))
            ' The colour argument alternates between Black and White on successive bands, with
            ' fill index 0. The flag flips only after a band is drawn.
            If a Then
                dis.AggiungiPoligono(poly, String.Empty, Drawing.Color.Black,
                m_str_dgc, 0)
            Else
                dis.AggiungiPoligono(poly, String.Empty, Drawing.Color.White,
                m_str_dgc, 0)
            End If
            a = Not (a)
        Loop
        ' testo
        swo = dis.LunghezzaRealeDaStile(dis.Stili.StileTesto(m_ste_tno).Testo.Altezza,
        dis.Stili.StileTesto(m_ste_tno).DimensioniStile)
        o = 100.0
        o = Mat.ArrotondaACifraSignificativa(o, 1)
        zi = Math.Floor(m_ddi_zmin / o) * o
        zf = Math.Ceiling(m_ddi_zmax / o) * o
        ' disegno linee orizzontali
        Do While zi < zf - o
            zi += o
            If zi < m_ddi_zmin + 0.5 * o Then Continue Do
            If zi > m_ddi_zmax - 0.5 * o Then Exit Do
            Dim p0s As G2dPunto = p0.Traslato(0, -m_ddi_scve *
            (m_ddi_zmax - zi))
            Dim p1s As G2dPunto = p0.Traslato(sw, -m_ddi_scve *
            (m_ddi_zmax - zi))
            ' The dashed line runs from the left edge to the start of the band strip at that
            ' elevation.
            dis.AggiungiSegmento(p0s, p1s, String.Empty, Drawing.Color.Gray,
            m_str_dv1)
            Dim q As String = ind.UMConvenzioni.TestoNumero(zi,
            UMisConvenzioni.Tipologia.Lunghezze, opzT.OpzioniNumero)
            ' Each label box has width sw, height swo and margins swo/10. It is anchored at the
            ' line's left end with SottoSinistra alignment.
            dis.AggiungiCasellaTesto(p0s, sw, swo, q, 0.0, G2d.Allineamento.SottoSinistra, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(swo / 10), String.Empty, Drawing.Color.Black, m_ste_tno)
        Loop
    End Sub

    ''' <summary>
    ''' Draws the header of the stratigraphy column with the centred text "Stratigrafia", using the
    ''' same box and margins as the other headers.
    ''' </summary>
    Private Sub DisegnaStratiTitolo(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        Dim poly As G2dPoligono = New G2dPoligono(4)
        poly.Vertice(0) = p0
        poly.Vertice(1) = p0.Traslato(lar, 0)
        poly.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
        poly.Vertice(3) = p0.Traslato(0.0, m_ddi_alti)
        dis.AggiungiPoligono(poly, String.Empty, Drawing.Color.Black, m_str_tic, m_sre_tis)
        Dim mar As G2d.MarginiRett = New G2d.MarginiRett(m_ddi_alti / 20)
        dis.AggiungiCasellaTesto(p0, lar, m_ddi_alti, "Stratigrafia",
        0.0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, mar, String.Empty, Drawing.Color.Black, m_ste_tit)
    End Sub

    ''' <summary>
    ''' Fills one band per layer with a hatch chosen by soil type, with each band clipped to the
    ''' window.
    ''' </summary>
    Private Sub DisegnaStrati(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        Dim i As Integer
        Dim zi As Double
        Dim zf As Double
        For i = 0 To m_d.Stratigrafia.StrNumero - 1
            ' StrZInd returns the layer limits through zi and zf. After the checks below, only
            ' bands with zi above zf are drawn.
            m_d.Stratigrafia.StrZInd(i, zi, zf)
            ' controllo range
            If zf >= m_ddi_zmax Then Continue For
            If zi <= m_ddi_zmin Then Continue For
            zi = Math.Min(zi, m_ddi_zmax)
            zf = Math.Max(zf, m_ddi_zmin)
            ' This drops bands left with zero or negative thickness after clipping.
            If zi <= zf Then Continue For
            Dim p1 As G2dPunto = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - zf) * m_ddi_scve)
            Dim p2 As G2dPunto = p1.Traslato(lar, 0)
            Dim p3 As G2dPunto = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - zi) * m_ddi_scve)
            Dim p4 As G2dPunto = p3.Traslato(lar, 0)
            Dim poly As G2dPoligono = New G2dPoligono(4)
            poly.Vertice(0) = p1
            poly.Vertice(1) = p2
            poly.Vertice(2) = p4
            poly.Vertice(3) = p3
            Dim idStile As Integer = 0
            ' Rock gets m_sre_te2. Loose soil is split by USCS subgroup: gravels GW/GP/GM/GC,
            ' sands SW/SP/SM/SC, silts with OL, and clays with OH. Every other subgroup and
            ' terrain type falls to the organic hatch m_sre_te3.
            Select Case m_d.Stratigrafia.Strato(i).Terra.Tipo
                Case TipoTerreno.Roccia
                    ' roccia
                    idStile = m_sre_te2
                Case TipoTerreno.Terreno
                    ' terreno sciolto
                    Select Case m_d.Stratigrafia.Strato(i).Terra.ClasseTerreno.Sottogruppo
                        Case GeoClasseTerreno.SUSottoGruppo.GW, GeoClasseTerreno.SUSottoGruppo.GP, GeoClasseTerreno.SUSottoGruppo.GM, GeoClasseTerreno.SUSottoGruppo.GC
                            idStile = m_sre_te00
                        Case GeoClasseTerreno.SUSottoGruppo.SW, GeoClasseTerreno.SUSottoGruppo.SP, GeoClasseTerreno.SUSottoGruppo.SM, GeoClasseTerreno.SUSottoGruppo.SC
                            idStile = m_sre_te01
                        Case GeoClasseTerreno.SUSottoGruppo.ML, GeoClasseTerreno.SUSottoGruppo.MH, GeoClasseTerreno.SUSottoGruppo.OL
                            idStile = m_sre_te10
                        Case GeoClasseTerreno.SUSottoGruppo.CL, GeoClasseTerreno.SUSottoGruppo.CH, GeoClasseTerreno.SUSottoGruppo.OH
                            idStile = m_sre_te11
                        Case Else
                            idStile = m_sre_te3
                    End Select
                Case Else
                    ' terreno organico
                    idStile = m_sre_te3
            End Select
            ' The outline uses m_str_dgc with a brown colour argument.
            dis.AggiungiPoligono(poly, "", Drawing.Color.Brown, m_str_dgc, idStile)
        Next
    End Sub

    ''' <summary>
    ''' Draws the header of the aquifer column with the centred text "Falda".
    ''' </summary>
    Private Sub DisegnaFaldeTitolo(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        Dim poly As G2dPoligono = New G2dPoligono(4)
        poly.Vertice(0) = p0
        poly.Vertice(1) = p0.Traslato(lar, 0)
        poly.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
        poly.Vertice(3) = p0.Traslato(0.0, m_ddi_alti)
        dis.AggiungiPoligono(poly, String.Empty, Drawing.Color.Black, m_str_tic, m_sre_tis)
        Dim mar As G2d.MarginiRett = New G2d.MarginiRett(m_ddi_alti / 20)
        dis.AggiungiCasellaTesto(p0, lar, m_ddi_alti, "Falda",
        0.0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, mar, String.Empty, Drawing.Color.Black, m_ste_tit)
    End Sub

    ''' <summary>
    ''' Draws the aquifer column. It frames a background over the whole window, then draws each
    ''' active aquifer as a clipped band with the gradient fill, labelled with its top and bottom
    ''' elevations.
    ''' </summary>
    Private Sub DisegnaFalde(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        Dim opzT As OpzTesto = OpzTesto.Predefinito
        ' sfondo
        Dim p1 As G2dPunto = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmin) * m_ddi_scve)
        Dim p2 As G2dPunto = p1.Traslato(lar, 0)
        Dim p3 As G2dPunto = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - m_ddi_zmax) * m_ddi_scve)
        Dim p4 As G2dPunto = p3.Traslato(lar, 0)
        Dim poly As G2dPoligono = New G2dPoligono(4)
        poly.Vertice(0) = p1
        poly.Vertice(1) = p2
        poly.Vertice(2) = p4
        poly.Vertice(3) = p3
        dis.AggiungiPoligono(poly, String.Empty, Drawing.Color.Black, m_str_dgc, m_sre_dgs)
        ' testo
        Dim h As Double = dis.LunghezzaRealeDaStile(dis.Stili.StileTesto(m_ste_tno).Testo.Altezza, dis.Stili.StileTesto(m_ste_tno).DimensioniStile)
        ' disegno
        Dim i As Integer
        Dim qi As String
        Dim qf As String
        Dim zi As Double
        Dim zf As Double
        For i = 0 To m_d.Stratigrafia.FalNumero - 1
            ' Inactive aquifers are skipped before their limits are read.
            If Not m_d.Stratigrafia.Falda(i).Attiva Then Continue For
            m_d.Stratigrafia.FalZInd(i, zi, zf)
            ' controllo range
            If zf >= m_ddi_zmax Then Continue For
            If zi <= m_ddi_zmin Then Continue For
            zi = Math.Min(zi, m_ddi_zmax)
            zf = Math.Max(zf, m_ddi_zmin)
            If zi <= zf Then Continue For
            ' The corner points and the polygon from the background are reassigned for each band.
            p1 = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - zf) * m_ddi_scve)
            p2 = p1.Traslato(lar, 0)
            p3 = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - zi) * m_ddi_scve)
            p4 = p3.Traslato(lar, 0)
            poly = New G2dPoligono(4)
            poly.Vertice(0) = p1
            poly.Vertice(1) = p2
            poly.Vertice(2) = p4
            poly.Vertice(3) = p3
            dis.AggiungiPoligono(poly, "", Drawing.Color.Blue, m_str_dgc, m_sre_fal)
            qi = ind.UMConvenzioni.TestoNumero(zi,
            UMisConvenzioni.Tipologia.Lunghezze, opzT.OpzioniNumero)
            qf = ind.UMConvenzioni.TestoNumero(zf,
            UMisConvenzioni.Tipologia.Lunghezze, opzT.OpzioniNumero)
            ' The top elevation qi is placed at p3 and the bottom qf at p1. Each sits in a box of
            ' width lar and height h, aligned SottoCentro with margins h/10.
            dis.AggiungiCasellaTesto(p3, lar, h, qi, 0.0, G2d.Allineamento.SottoCentro, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(h / 10), String.Empty, Drawing.Color.Black, m_ste_tno)
            dis.AggiungiCasellaTesto(p1, lar, h, qf, 0.0, G2d.Allineamento.SottoCentro, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(h / 10), String.Empty, Drawing.Color.Black, m_ste_tno)
        Next
    End Sub

    ''' <summary>
    ''' Draws the header of the thickness column: "Potenza" with the length unit, rotated by PI/2 as
    ''' in DisegnaQuoteTitolo.
    ''' </summary>
    Private Sub DisegnaPotenzaStratiTitolo(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        Dim opzT As OpzTesto = OpzTesto.Predefinito
        Dim poly As G2dPoligono = New G2dPoligono(4)
        poly.Vertice(0) = p0
        poly.Vertice(1) = p0.Traslato(lar, 0)
        poly.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
        poly.Vertice(3) = p0.Traslato(0.0, m_ddi_alti)
        dis.AggiungiPoligono(poly, String.Empty, Drawing.Color.Black, m_str_tic, m_sre_tis)
        Dim txt As String = "Potenza" & Environment.NewLine & ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Lunghezze, opzT.OpzioniSimbolo)
        Dim mar As G2d.MarginiRett = New G2d.MarginiRett(m_ddi_alti / 20)
        dis.AggiungiCasellaTesto(p0.Traslato(lar, 0), m_ddi_alti, lar, txt, Math.PI / 2, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, mar, String.Empty, Drawing.Color.Black, m_ste_tit)
    End Sub

    ''' <summary>
    ''' Draws one framed box per layer holding its thickness, clipped as in DisegnaStrati, so the
    ''' value shown covers only the part inside the window.
    ''' </summary>
    Private Sub DisegnaPotenzaStrati(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        Dim opzT As OpzTesto = OpzTesto.Predefinito
        Dim i As Integer
        Dim zi As Double
        Dim zf As Double
        For i = 0 To m_d.Stratigrafia.StrNumero - 1
            m_d.Stratigrafia.StrZInd(i, zi, zf)
            ' controllo range
            If zf >= m_ddi_zmax Then Continue For
            If zi <= m_ddi_zmin Then Continue For
            zi = Math.Min(zi, m_ddi_zmax)
            zf = Math.Max(zf, m_ddi_zmin)
            If zi <= zf Then Continue For
            Dim p1 As G2dPunto = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - zf) * m_ddi_scve)
            Dim p2 As G2dPunto = p1.Traslato(lar, 0)
            Dim p3 As G2dPunto = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - zi) * m_ddi_scve)
            Dim p4 As G2dPunto = p3.Traslato(lar, 0)
            Dim poly As G2dPoligono = New G2dPoligono(4)
            poly.Vertice(0) = p1
            poly.Vertice(1) = p2
            poly.Vertice(2) = p4
            poly.Vertice(3) = p3
            dis.AggiungiPoligono(poly, String.Empty, Drawing.Color.Black, m_str_dgc, m_sre_dgs)
            Dim qp As String
            ' The thickness is zi - zf after clipping, so zi 10 and zf 4 give 6.
            qp = ind.UMConvenzioni.TestoNumero(zi - zf,
            UMisConvenzioni.Tipologia.Lunghezze, opzT.OpzioniNumero)
            ' The text box spans the whole band: width lar and height (zi - zf) * m_ddi_scve,
            ' which is 12 for that layer at scale 2. It is centred with margins lar/20.
            dis.AggiungiCasellaTesto(p1, lar, (zi - zf) * m_ddi_scve, qp, 0.0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, G2d.MarginiRett.Uguali(lar / 20), String.Empty, Drawing.Color.Black, m_ste_tno)
        Next
    End Sub

    ''' <summary>
    ''' Draws the same header as DisegnaQuoteTitolo: "Quota" with the length unit, rotated by PI/2
    ''' inside a box of height m_ddi_alti above p0.
    ''' </summary>
    Private Sub DisegnaQuotaStratiTitolo(ByVal dis As ICadDisegno, ByVal p0 As G2dPunto, ByVal lar As Double, ByVal ind As IndicazioniDisegno)
        Dim opzT As OpzTesto = OpzTesto.Predefinito
        Dim poly As G2dPoligono = New G2dPoligono(4)
        poly.Vertice(0) = p0
        poly.Vertice(1) = p0.Traslato(lar, 0)
        poly.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
        poly.Vertice(3) = p0.Traslato(0.0, m_ddi_alti)
        dis.AggiungiPoligono(poly, String.Empty, Drawing.Color.Black, m_str_tic, m_sre_tis)
        Dim txt As String = "Quota" & Environment.NewLine & ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Lunghezze, opzT.OpzioniSimbolo)
        Dim mar As G2d.MarginiRett = New G2d.MarginiRett(m_ddi_alti / 20)
        dis.AggiungiCasellaTesto(p0.Traslato(lar, 0), m_ddi_alti, lar, txt, Math.PI / 2, G2d.Allineamento.CentroSinistra, Cad.MCAdattamento.Adatta, mar, String.Empty, Drawing.Color.Black, m_ste_tit)
    End Sub

End Class
