' Models a shallow foundation and draws it on a CAD drawing. It holds three linked objects: input
' data, options, and results, which are built from the data and options. CreaStiliDisegno
' registers the drawing styles on a drawing and stores their indices in the m_s* fields, sized
' from the foundation width. The drawing methods then activate those indices to draw: terrain and
' water table, the foundation and blinding layer with dimensions, the resisting and applied
' actions for one iteration, and the fixed actions (self-weight and water uplift).
' CreaStiliDisegno therefore has to run on the same drawing before any drawing method; otherwise
' every style field is still 0.
Imports System.Drawing

<Serializable()>
Partial Public NotInheritable Class ModSuperFond
    Inherits ModModello

#Region "Membri"
    Private m_d As ModSuperFondDati
    Private m_o As ModSuperFondOpzioni
    Private m_r As ModSuperFondRisultati
#End Region 'Membri

#Region " Costruttori "

    Public Sub New()
        AsmControl.AsmStatusCheck(Me.GetType, Me, True)
        m_d = New ModSuperFondDati
        m_o = New ModSuperFondOpzioni
        ' The results object is created last because its constructor takes the data and options
        ' objects created just above.
        m_r = New ModSuperFondRisultati(m_d, m_o)
    End Sub

#End Region 'Costruttori

#Region "Proprietà"

    ''' <summary>
    ''' Dati, Opzioni and Risultati are read-only and return the instances made in the constructor,
    ''' so callers change their contents but cannot swap them.
    ''' </summary>
    Public ReadOnly Property Dati() As ModSuperFondDati
        Get
            Return m_d
        End Get
    End Property

    Public ReadOnly Property Opzioni() As ModSuperFondOpzioni
        Get
            Return m_o
        End Get
    End Property


    Public ReadOnly Property Risultati() As ModSuperFondRisultati
        Get
            Return m_r
        End Get
    End Property

#End Region 'Proprietà

#Region "Stili elementi di disegno"

    ''' <summary>
    ''' Each style field holds the Indice that the drawing's style collection returned when
    ''' CreaStiliDisegno added the style. All of them start at 0 and the drawing methods only
    ''' activate them, never create them.
    ''' </summary>
    Private m_sre_ter As Int32 = 0  'Stile retino terreno
    Private m_sre_fal As Int32 = 0  'Stile retino falda
    Private m_sre_fon As Int32 = 0  'Stile retino fondazioni
    Private m_sre_sot As Int32 = 0  'Stile retino sottofondo

    Private m_squ_fon As Int32 = 0  'Stile quota per le fondazioni
    Private m_sve_sol As Int32 = 0  'Stile vettore e testo per la sollecitazione di progetto
    Private m_ste_sol As Int32 = 0  'Stile testo per la sollecitazione di progetto
    Private m_sre_pre As Int32 = 0  'Stile retino precarichi
    Private m_squ_pre As Int32 = 0  'Stile quota solo testo per le fondazioni

    Private m_ste_ri0 As Int32 = 0  'Stile testo risultati (sfondo LemonChiffon)
    Private m_ste_ri1 As Int32 = 0  'Stile testo risultati (sfondo Lavender)
    Private m_ste_ri2 As Int32 = 0  'Stile testo risultati (sfondo LightYellow)

    Private Sub CreaStiliDisegno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
        Dim cst As CadStileTesto
        Dim csqu As CadStileQuota
        Dim csre As CadStileRetino
        Dim csve As CadStileVettore
        ' qMez is 1.5% of the foundation width and is the unit for every text height, arrow and
        ' offset below, so the annotations scale with the structure. With Base 2.0, qMez is 0.03;
        ' a DisAltTesQuo of 10 then gives dimension text 0.3 high, arrowheads 0.075 and a maximum
        ' extension of 1.5.
        Dim qMez As Single = 0.015F * CSng(m_d.Fondazione.Base)
        ' A zero or negative width would give zero-sized styles, so the unit falls back to 1.
        If qMez <= 0 Then qMez = 1.0F
        'Stili retino
        csre = dis.Stili.AggiungiStileRetino(False)
        csre.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        csre.UsaRiempimento = True
        csre.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
        csre.Riempimento.GradLinColore0 = m_o.DisTerGrad0
        csre.Riempimento.GradLinColore1 = m_o.DisTerGrad1
        csre.Riempimento.GradLinAngolo = 90.0F
        m_sre_ter = csre.Indice
        csre = dis.Stili.AggiungiStileRetino(False)
        csre.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        csre.UsaRiempimento = True
        csre.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
        csre.Riempimento.GradLinColore0 = m_o.DisFalGrad0
        csre.Riempimento.GradLinColore1 = m_o.DisFalGrad1
        csre.Riempimento.GradLinAngolo = 90.0F
        m_sre_fal = csre.Indice
        ' Foundation and blinding are filled with tiled images at the same scale, DisScaPiaFond,
        ' and differ only in the tile image.
        csre = dis.Stili.AggiungiStileRetino(False)
        csre.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        csre.UsaRiempimento = True
        csre.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        csre.Riempimento.Piastrella = Risorse.NomeImmagine.calcestruzzo
        csre.Riempimento.PiastrellaScala = m_o.DisScaPiaFond
        m_sre_fon = csre.Indice
        csre = dis.Stili.AggiungiStileRetino(False)
        csre.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        csre.UsaRiempimento = True
        csre.Riempimento.Tipo = CadDatiTinta.TipoRetino.PiastrellaEColore
        csre.Riempimento.Piastrella = Risorse.NomeImmagine.gettoCLS
        csre.Riempimento.PiastrellaScala = m_o.DisScaPiaFond
        m_sre_sot = csre.Indice
        'Stili quota
        csqu = dis.Stili.AggiungiStileQuota(qMez * m_o.DisAltTesQuo, "Arial", False)
        csqu.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        csqu.AdattaTesto = True
        csqu.DimensioniPuntaFreccia = qMez * 0.25F * m_o.DisAltTesQuo
        csqu.LunghezzaMaxEstensione = qMez * 5.0F * m_o.DisAltTesQuo
        m_squ_fon = csqu.Indice
        'Stili vettore e testo per la sollecitazione di progetto
        csve = dis.Stili.AggiungiStileVettore(qMez * m_o.DisAltTesVet, "Arial", False)
        csve.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        csve.UsaRiempimentoTesto = True
        csve.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        csve.RiempimentoTesto.Colore = Drawing.Color.Black
        csve.UsaSfondoTesto = True
        csve.RiempimentoSfondoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        csve.RiempimentoSfondoTesto.Colore = Drawing.Color.LemonChiffon
        csve.UsaBordoTesto = True
        csve.RiempimentoBordoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
        csve.RiempimentoBordoTesto.Colore = Drawing.Color.Black
        csve.DimensioniPuntaFreccia = qMez * 0.5F * m_o.DisAltTesVet
        csve.LunghezzaMinAsta = qMez * 4.0F * m_o.DisAltTesVet
        csve.LunghezzaMaxAsta = qMez * 10.0F * m_o.DisAltTesVet
        csve.UsaLunghezzaMinAsta = True
        csve.UsaLunghezzaMaxAsta = True
        csve.ScalaAstaDaModulo = qMez * 7.5F * m_o.DisAltTesVet
        csve.DistanzaTestoLinea = qMez * 0.1F * m_o.DisAltTesVet
        csve.Asta.Spessore = qMez * 0.1F * m_o.DisAltTesVet
        csve.AdattaTesto = True
        m_sve_sol = csve.Indice
        'Stile testo per la sollecitazione di progetto
        cst = dis.Stili.AggiungiStileTesto(qMez * m_o.DisAltTesRif, "Arial", False)
        cst.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        cst.UsaSfondo = True
        cst.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        cst.RiempimentoSfondo.Colore = Drawing.Color.LemonChiffon
        cst.UsaBordo = True
        cst.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
        cst.RiempimentoBordo.Colore = Drawing.Color.Black
        m_ste_sol = cst.Indice
        'Stili retino precarichi
        csre = dis.Stili.AggiungiStileRetino(False)
        csre.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        csre.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
        csre.Riempimento.GradLinColore0 = m_o.DisPreGrad0
        csre.Riempimento.GradLinColore1 = m_o.DisPreGrad1
        csre.Riempimento.GradLinAngolo = 90.0F
        m_sre_pre = csre.Indice
        'Stili quota solo testo per le fondazioni
        csqu = dis.Stili.AggiungiStileQuota(qMez * m_o.DisAltTesPre, "Arial", False)
        csqu.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        csqu.AdattaTesto = True
        csqu.DisegnaSoloTesto = True
        csqu.DimensioniPuntaFreccia = qMez * 0.25F * m_o.DisAltTesPre
        csqu.LunghezzaMaxEstensione = qMez * 5.0F * m_o.DisAltTesPre
        m_squ_pre = csqu.Indice
        'Stili testo per i risultati
        cst = dis.Stili.AggiungiStileTesto(qMez * m_o.DisAltTesRis, "Arial", False)
        cst.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        cst.UsaSfondo = True
        cst.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        cst.RiempimentoSfondo.Colore = Drawing.Color.LemonChiffon
        cst.UsaBordo = True
        m_ste_ri0 = cst.Indice
        cst = dis.Stili.AggiungiStileTesto(qMez * m_o.DisAltTesRis, "Arial", False)
        cst.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        cst.UsaSfondo = True
        cst.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        cst.RiempimentoSfondo.Colore = Drawing.Color.Lavender
        cst.UsaBordo = True
        m_ste_ri1 = cst.Indice
        cst = dis.Stili.AggiungiStileTesto(qMez * m_o.DisAltTesRis, "Arial", False)
        cst.DimensioniStile = Cad.DimensioniStile.DimensioniReali
        cst.UsaSfondo = True
        cst.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
        cst.RiempimentoSfondo.Colore = Drawing.Color.LightYellow
        cst.UsaBordo = True
        m_ste_ri2 = cst.Indice
    End Sub

#End Region 'Stili elementi di disegno

#Region "Funzioni di Disegno"

    ''' <summary>
    ''' Draws the ground region at the terrain level z0 with its slope. When the water table is
    ''' active, it then draws a horizontal region (slope 0) at FaldaQuota over it. Either polygon is
    ''' skipped when PoliCircFond returns Nothing.
    ''' </summary>
    Private Sub DisegnaTerreno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
        Dim pol As G2dPoligono

        pol = m_d.PoliCircFond(m_d.Terreno.z0, m_d.Terreno.Inclinazione)
        If pol IsNot Nothing Then
            dis.Stili.AttivaStileRetino(m_sre_ter)
            ' The outline colour has alpha 80 and the water outline below has alpha 120, so both
            ' stay partly transparent over the fills.
            dis.AggiungiPoligono(pol, String.Empty, Drawing.Color.FromArgb(80, 89, 49, 25))
        End If
        If m_d.Terreno.FaldaAttiva Then
            pol = m_d.PoliCircFond(m_d.Terreno.FaldaQuota, 0.0)
            If pol IsNot Nothing Then
                dis.Stili.AttivaStileRetino(m_sre_fal)
                dis.AggiungiPoligono(pol, String.Empty, Drawing.Color.FromArgb(120, 0, 0, 200))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the foundation polygon and, if present, the blinding polygon, then dimensions them.
    ''' The width is dimensioned along the top edge, 0.3·Base above it. Heights are dimensioned
    ''' 0.125·Base to the side. With Base 2.0 that is 0.6 above and 0.25 left.
    ''' </summary>
    Private Sub DisegnaFond(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
        dis.Stili.AttivaStileRetino(m_sre_fon)
        Dim pol As G2dPoligono
        pol = m_d.Fondazione.VerticiFon()
        ' The foundation polygon is added without a Nothing check, unlike the blinding polygon
        ' below.
        dis.AggiungiPoligono(pol, String.Empty, Color.Black)
        dis.Stili.AttivaStileRetino(m_sre_sot)
        pol = m_d.Fondazione.VerticiSot()
        If pol IsNot Nothing Then dis.AggiungiPoligono(pol, String.Empty, Color.Black)

        Dim all As G2d.Allineamento = G2d.Allineamento.SopraCentro
        Dim pi As G2dPunto
        Dim pf As G2dPunto
        Dim pq As G2dPunto
        dis.Stili.AttivaStileQuota(m_squ_fon)
        pi = m_d.Fondazione.PuntoSuperioreSinistro()
        pf = m_d.Fondazione.PuntoSuperioreDestro()
        pq = m_d.Fondazione.PuntoSuperioreSinistro().Traslato(0.0, 0.3 * m_d.Fondazione.Base)
        dis.AggiungiQuota(pi, pf, pq, Cad.TipoQuota.Allineata, all, String.Empty, Color.Black)
        pf = m_d.Fondazione.PuntoInferioreSinistroFon()
        pi = m_d.Fondazione.PuntoSuperioreSinistro()
        pq = m_d.Fondazione.PuntoSuperioreSinistro().Traslato(-0.125 * m_d.Fondazione.Base, 0.0)
        dis.AggiungiQuota(pi, pf, pq, Cad.TipoQuota.Allineata, all, String.Empty, Color.Black)
        ' The blinding thickness is dimensioned only when SottofondoAltezza is positive.
        If m_d.Fondazione.SottofondoAltezza > 0.0 Then
            pf = m_d.Fondazione.PuntoInferioreSinistroSot()
            pi = m_d.Fondazione.PuntoInferioreSinistroFon()
            ' The start point takes the x of the blinding corner, so both ends share an x and the
            ' aligned dimension measures only the vertical thickness.
            pi.x = pf.x
            pq = m_d.Fondazione.PuntoInferioreSinistroFon().Traslato(-0.125 * m_d.Fondazione.Base, 0.0)
            dis.AggiungiQuota(pi, pf, pq, Cad.TipoQuota.Allineata, all, String.Empty, Color.Black)
        End If
        ' The right-hand heights are dimensioned only for an inclined foundation. When it is
        ' level, only the left heights appear.
        If m_d.Fondazione.Inclinazione <> 0.0 Then
            pi = m_d.Fondazione.PuntoSuperioreDestro()
            pf = m_d.Fondazione.PuntoInferioreDestroFon()
            pq = m_d.Fondazione.PuntoSuperioreDestro().Traslato(0.125 * m_d.Fondazione.Base, 0.0)
            dis.AggiungiQuota(pi, pf, pq, Cad.TipoQuota.Allineata, all, String.Empty, Color.Black)
            If m_d.Fondazione.SottofondoAltezza > 0.0 Then
                pi = m_d.Fondazione.PuntoInferioreDestroFon()
                pf = m_d.Fondazione.PuntoInferioreDestroSot()
                ' Here the end point is moved to the foundation corner's x, so the right-side
                ' blinding dimension stays vertical.
                pf.x = pi.x
                pq = m_d.Fondazione.PuntoInferioreDestroFon().Traslato(0.125 * m_d.Fondazione.Base, 0.0)
                dis.AggiungiQuota(pi, pf, pq, Cad.TipoQuota.Allineata, all, String.Empty, Color.Black)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the actions of iteration ite: the soil resistance and the other resistance from
    ''' m_r(ite), each only when its Ese flag is set, then the applied loads from m_d. Resistances
    ''' are marked by a yellow circle of radius 0.025·Base at their application point. Their H and N
    ''' arrows are drawn only when the component is nonzero.
    ''' </summary>
    Private Sub DisegnaAzioniVar(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno, ByVal ite As Int32)
        Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim all As G2d.Allineamento
        Dim aln As G2d.Allineamento
        Dim pt As G2dPunto
        Dim tt As String
        Dim vv As G2dVettore
        Dim vh As G2dVettore
        Dim vn As G2dVettore
        dis.Stili.AttivaStileVettore(m_sve_sol)
        dis.Stili.AttivaStileTesto(m_ste_sol)
        dis.Stili.AttivaStileTratto("Nascosto")
        dis.Stili.AttivaStileRetino("Predefinito")
        ' aln centres each force label above its anchor and is shared by all arrows in this
        ' method.
        aln = New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Sopra)
        ' ******************* Sollecitazione Resistente Terreno
        If m_r(ite).RdEse Then
            pt = m_r(ite).RdqPa
            dis.AggiungiCerchio(pt, 0.025 * m_d.Fondazione.Base, String.Empty, Color.Yellow)
            ' H starts as the unit x vector and is flipped for a negative value. It is then
            ' rotated by minus the foundation inclination converted to radians. For example, RdH <
            ' 0 with a 10° inclination gives (-1,0) turned by -0.1745 rad, so it stays parallel to
            ' the inclined base.
            vh = G2dVettore.VersoreIx
            If m_r(ite).RdH <> 0.0 Then
                If m_r(ite).RdH < 0.0 Then
                    vh.Ruota180a()
                End If
                vh.Ruota(-m_d.Fondazione.Inclinazione * Math.PI / 180.0)
                dis.AggiungiVettore(m_r(ite).RdqPa, vh, True,
                                    "H=" & ind.UMConvenzioni.TestoMisura(m_r(ite).RdH, UMisConvenzioni.Tipologia.Forze, opt), aln, String.Empty, Color.Yellow)
            End If
            ' N is handled the same way on the unit y vector, so it stays normal to the inclined
            ' base.
            vn = G2dVettore.VersoreJy
            If m_r(ite).RdN <> 0.0 Then
                If m_r(ite).RdN < 0.0 Then
                    vn.Ruota180a()
                End If
                vn.Ruota(-m_d.Fondazione.Inclinazione * Math.PI / 180.0)
                dis.AggiungiVettore(m_r(ite).RdqPa, vn, True,
                                    "N=" & ind.UMConvenzioni.TestoMisura(m_r(ite).RdN, UMisConvenzioni.Tipologia.Forze, opt), aln, String.Empty, Color.Yellow)
            End If
            ' When H or N is zero, vh or vn keeps its unrotated unit direction, and the moment
            ' label alignment still reads it.
            If m_r(ite).RdM <> 0.0 Then
                dis.Stili.AttivaStileTratto("Nascosto")
                dis.Stili.AttivaStileRetino("Nascosto")
                all = New G2d.Allineamento(G2d.AllinOriz.Destra, G2d.AllinVert.Centro)
                pt = m_r(ite).RdqPa()
                ' The moment label goes below the point when N points down and above otherwise. It
                ' sits to the left of the point when H points left and to the right otherwise. The
                ' text is rotated with the base inclination.
                If vn.v < 0.0 Then all.AllinVe = G2d.AllinVert.Sopra Else all.AllinVe = G2d.AllinVert.Sotto
                If vh.u < 0.0 Then all.AllinOr = G2d.AllinOriz.Destra Else all.AllinOr = G2d.AllinOriz.Sinistra
                tt = "M=" & ind.UMConvenzioni.TestoNumero(m_r(ite).RdM, UMisConvenzioni.Tipologia.CoppieEMomenti, opt.OpzioniNumero)
                tt &= Environment.NewLine
                tt &= ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.CoppieEMomenti, opt.OpzioniSimbolo)
                dis.AggiungiTesto(pt, tt, -m_d.Fondazione.Inclinazione * Math.PI / 180.0, all, String.Empty, Color.Black)
            End If
        End If
        ' ******************* Sollecitazione Resistente
        If m_r(ite).RndEse Then
            pt = m_r(ite).RndqPa
            dis.AggiungiCerchio(pt, 0.025 * m_d.Fondazione.Base, String.Empty, Color.Yellow)
            vh = G2dVettore.VersoreIx
            If m_r(ite).RndH <> 0.0 Then
                If m_r(ite).RndH < 0.0 Then
                    vh.Ruota180a()
                End If
                vh.Ruota(-m_d.Fondazione.Inclinazione * Math.PI / 180.0)
                dis.AggiungiVettore(m_r(ite).RndqPa, vh, True,
                                    "H=" & ind.UMConvenzioni.TestoMisura(m_r(ite).RndH, UMisConvenzioni.Tipologia.Forze, opt), aln, String.Empty, Color.Yellow)
            End If
            vn = G2dVettore.VersoreJy
            If m_r(ite).RndN <> 0.0 Then
                If m_r(ite).RndN < 0.0 Then
                    vn.Ruota180a()
                End If
                vn.Ruota(-m_d.Fondazione.Inclinazione * Math.PI / 180.0)
                dis.AggiungiVettore(m_r(ite).RndqPa, vn, True,
                                    "N=" & ind.UMConvenzioni.TestoMisura(m_r(ite).RndN, UMisConvenzioni.Tipologia.Forze, opt), aln, String.Empty, Color.Yellow)
            End If
            If m_r(ite).RndM <> 0.0 Then
                dis.Stili.AttivaStileTratto("Nascosto")
                dis.Stili.AttivaStileRetino("Nascosto")
                all = New G2d.Allineamento(G2d.AllinOriz.Destra, G2d.AllinVert.Centro)
                pt = m_r(ite).RndqPa()
                If vn.v < 0.0 Then all.AllinVe = G2d.AllinVert.Sopra Else all.AllinVe = G2d.AllinVert.Sotto
                If vh.u < 0.0 Then all.AllinOr = G2d.AllinOriz.Destra Else all.AllinOr = G2d.AllinOriz.Sinistra
                tt = "M=" & ind.UMConvenzioni.TestoNumero(m_r(ite).RndM, UMisConvenzioni.Tipologia.CoppieEMomenti, opt.OpzioniNumero)
                tt &= Environment.NewLine
                tt &= ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.CoppieEMomenti, opt.OpzioniSimbolo)
                dis.AggiungiTesto(pt, tt, -m_d.Fondazione.Inclinazione * Math.PI / 180.0, all, String.Empty, Color.Black)
            End If
        End If
        ' ******************* Sollecitazione Applicata
        pt = m_d.Sollecitazioni.PuntoApplicazione(m_d.Fondazione)
        If m_d.SolN(ite) <> 0.0 Then
            vv = New G2dVettore(0.0, Math.Sign(m_d.SolN(ite)))
            dis.AggiungiVettore(pt, vv, False, "N=" & ind.UMConvenzioni.TestoMisura(m_d.SolN(ite), UMisConvenzioni.Tipologia.Forze, opt), aln, String.Empty, Color.Magenta)
        End If
        If m_d.SolT(ite) <> 0.0 Then
            vv = New G2dVettore(Math.Sign(m_d.SolT(ite)), 0.0)
            dis.AggiungiVettore(pt, vv, False, "T=" & ind.UMConvenzioni.TestoMisura(m_d.SolT(ite), UMisConvenzioni.Tipologia.Forze, opt), aln, String.Empty, Color.Magenta)
        End If
        ' The diagonal vv is not drawn; it only chooses the label alignment from the load signs.
        ' When a component is zero, that axis defaults to positive.
        If m_d.SolM(ite) <> 0.0 Then
            dis.Stili.AttivaStileTratto("Nascosto")
            dis.Stili.AttivaStileRetino("Nascosto")
            ' And does not short-circuit, but both sides are plain comparisons, so evaluating both
            ' changes nothing.
            If m_d.SolT(ite) <> 0.0 And m_d.SolN(ite) <> 0.0 Then
                vv = New G2dVettore(0.2 * m_d.Fondazione.Base * Math.Sign(m_d.SolT(ite)), 0.2 * m_d.Fondazione.Base * Math.Sign(m_d.SolN(ite)))
            ElseIf m_d.SolT(ite) <> 0.0 Then
                vv = New G2dVettore(0.2 * m_d.Fondazione.Base * Math.Sign(m_d.SolT(ite)), 0.2 * m_d.Fondazione.Base)
            ElseIf m_d.SolN(ite) <> 0.0 Then
                vv = New G2dVettore(0.2 * m_d.Fondazione.Base, 0.2 * m_d.Fondazione.Base * Math.Sign(m_d.SolN(ite)))
            Else
                vv = New G2dVettore(0.2 * m_d.Fondazione.Base, 0.2 * m_d.Fondazione.Base)
            End If
            all = New G2d.Allineamento(G2d.AllinOriz.Centro, G2d.AllinVert.Centro)
            ' The x component of vv sets the vertical alignment and the y component sets the
            ' horizontal one. For example, SolT = -5 and SolN = 0 give vv = (-0.2·Base, 0.2·Base),
            ' hence AllinVe Sotto and AllinOr Destra.
            If vv.u < 0.0 Then
                all.AllinVe = G2d.AllinVert.Sotto
            ElseIf vv.u > 0.0 Then
                all.AllinVe = G2d.AllinVert.Sopra
            End If
            If vv.v < 0.0 Then
                all.AllinOr = G2d.AllinOriz.Sinistra
            ElseIf vv.v > 0.0 Then
                all.AllinOr = G2d.AllinOriz.Destra
            End If
            tt = "M=" & ind.UMConvenzioni.TestoNumero(m_d.SolM(ite), UMisConvenzioni.Tipologia.CoppieEMomenti, opt.OpzioniNumero)
            tt &= Environment.NewLine
            tt &= ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.CoppieEMomenti, opt.OpzioniSimbolo)
            ' The moment text is always horizontal (angle 0), unlike the resisting moments, which
            ' follow the base inclination.
            dis.AggiungiTesto(pt, tt, 0.0, all, String.Empty, Color.Black)
        End If
    End Sub

    ''' <summary>
    ''' Draws the fixed actions: self-weight labelled at the centroid and water uplift as an arrow.
    ''' The partial factors depend on the design method in m_d.Metodo.
    ''' </summary>
    Private Sub DisegnaAzioniFisse(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)
        Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        Dim aln As G2d.Allineamento = New G2d.Allineamento(G2d.AllinOriz.Destra, G2d.AllinVert.Sopra)
        Dim pt As G2dPunto
        Dim vv As G2dVettore
        dis.Stili.AttivaStileVettore(m_sve_sol)
        dis.Stili.AttivaStileTesto(m_ste_sol)
        dis.Stili.AttivaStileTratto("Nascosto")
        dis.Stili.AttivaStileRetino("Predefinito")
        ' ******************* Peso proprio della struttura
        If m_d.Fondazione.UsaPesoProprio Then
            pt = m_d.Fondazione.Baricentro()
            ' The marker radius is tied to the text height of the load text style rather than to
            ' Base, so the circle matches the label size.
            dis.AggiungiCerchio(pt, 0.75 * dis.Stili.StileTesto(m_ste_sol).Testo.Altezza, String.Empty, Color.Red)
            ' Self-weight is factored by FsAzG1s for NTC18 and NTC08 and by GammaAzG for En1997p1.
            ' Any other method uses a factor of 1.0, giving the unfactored weight.
            Select Case m_d.Metodo
                Case ModMetodo.NTC18
                    dis.AggiungiTesto(pt, "p.p.=" & ind.UMConvenzioni.TestoMisura(m_d.Fondazione.PesoProprio(m_d.DatiNTC18.FsAzG1s), UMisConvenzioni.Tipologia.Forze, opt),
                                      0.0, aln, String.Empty, Color.Red)

                Case ModMetodo.NTC08
                    dis.AggiungiTesto(pt, "p.p.=" & ind.UMConvenzioni.TestoMisura(m_d.Fondazione.PesoProprio(m_d.DatiNTC08.FsAzG1s), UMisConvenzioni.Tipologia.Forze, opt),
                                      0.0, aln, String.Empty, Color.Red)
                Case ModMetodo.En1997p1
                    dis.AggiungiTesto(pt, "p.p.=" & ind.UMConvenzioni.TestoMisura(m_d.Fondazione.PesoProprio(m_d.DatiEC7.GammaAzG), UMisConvenzioni.Tipologia.Forze, opt),
                                      0.0, aln, String.Empty, Color.Red)
                Case Else
                    dis.AggiungiTesto(pt, "p.p.=" & ind.UMConvenzioni.TestoMisura(m_d.Fondazione.PesoProprio(1.0), UMisConvenzioni.Tipologia.Forze, opt),
                                      0.0, aln, String.Empty, Color.Red)
            End Select
        End If
        ' ******************* Sotto spinta idraulica dell'acqua
        Dim fs As G2dVettApp
        ' Uplift uses CoefGtGf only for the NTC methods. Every other method, En1997p1 included,
        ' passes 1.0.
        Select Case m_d.Metodo
            Case ModMetodo.NTC18
                fs = m_d.Fondazione.SottoSpintaIdraulica(m_d.Terreno, m_d.DatiNTC18.CoefGtGf())
            Case ModMetodo.NTC08
                fs = m_d.Fondazione.SottoSpintaIdraulica(m_d.Terreno, m_d.DatiNTC08.CoefGtGf())
            Case Else
                fs = m_d.Fondazione.SottoSpintaIdraulica(m_d.Terreno, 1.0)
        End Select
        ' Nothing is drawn when the uplift modulus is zero, for example with no active water table
        ' reaching the foundation. The label shows fs.Modulo, while the arrow takes its direction
        ' from fs.Vettore.
        If fs.Modulo > 0.0 Then
            pt = fs.Punto
            vv = fs.Vettore
            vv.Versore()
            dis.AggiungiVettore(pt, vv, False, "s.idr.=" & ind.UMConvenzioni.TestoMisura(fs.Modulo, UMisConvenzioni.Tipologia.Forze, opt), aln, String.Empty, Color.Blue)
        End If
    End Sub

#End Region 'Funzioni di Disegno

End Class
