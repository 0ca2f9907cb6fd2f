Imports System.Drawing
Imports MideVan.G2d

Partial Public NotInheritable Class ModSpintaMuro
  Inherits ModModello

#Region "Membri dati dell'attivazione dei layer e stili per il disegno"
#End Region

#Region "Dichiarazione dei metodi di disegno"
  Private Sub DisegnaCarichi(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)

    Dim all As New G2d.Allineamento(0, 0)
    Dim pt_med As G2dPunto
    Dim vet_med As G2dVettore

    If Not m_d.Carico.Attivo Then Exit Sub


    Dim pt_ini As G2dPunto = m_d.Carico.PuntoInizio(m_d.Muro, m_d.Stratigrafia)
    ' Soil and load are drawn only up to x = heel + half the sum of BaseInf and BaseSup. With
    ' BaseInf 300 and BaseSup 50 that is 175 past the heel. A load starting at or past that
    ' limit is not drawn.
    If pt_ini.x >= m_d.Muro.PuntoInferioreMonte.x + 0.5 * (m_d.Muro.BaseInf + m_d.Muro.BaseSup) Then Exit Sub

    Dim pt_fin As G2dPunto = m_d.Carico.PuntoFine(m_d.Muro, m_d.Stratigrafia)
    ' A load ending past the limit is cut at the limit x.
    If pt_fin.x > m_d.Muro.PuntoInferioreMonte.x + 0.5 * (m_d.Muro.BaseInf + m_d.Muro.BaseSup) Then
      Dim vet_car As New G2dVettore(pt_ini, pt_fin)
      vet_car.Versore()
      pt_fin.x = m_d.Muro.PuntoInferioreMonte.x + 0.5 * (m_d.Muro.BaseInf + m_d.Muro.BaseSup)
      pt_fin.y = pt_ini.y + vet_car.v * (pt_fin.x - pt_ini.x)
    End If

    dis.Stili.AttivaStileVettore(m_sve_spi)
    ' Pressures are drawn as downward vectors whose length is the pressure value.
    Dim vet_ini As New G2dVettore(0, -m_d.Carico.PresInizio)
    dis.AggiungiVettore(pt_ini, vet_ini, False, ind.UMConvenzioni.TestoNumero(m_d.Carico.PresInizio, UMisConvenzioni.Tipologia.CarichiDiSuperficie, UMis.OpzTesto.Predefinito.OpzioniNumero), all, String.Empty, m_o.DisColCsm)
    Dim vet_fin As New G2dVettore(0, -m_d.Carico.PresFine)
    dis.AggiungiVettore(pt_fin, vet_fin, False, ind.UMConvenzioni.TestoNumero(m_d.Carico.PresFine, UMisConvenzioni.Tipologia.CarichiDiSuperficie, UMis.OpzTesto.Predefinito.OpzioniNumero), all, String.Empty, m_o.DisColCsm)
    ' Nine more vectors at 10% steps fill the span between the two end vectors.
    For i_vet As Integer = 1 To 9
      pt_med = G2d.PuntoMedio(pt_ini, pt_fin, 0.1 * i_vet)
      vet_med = G2d.VettoreMedio(vet_ini, vet_fin, 0.1 * i_vet)
      dis.AggiungiVettore(pt_med, vet_med, False, ind.UMConvenzioni.TestoNumero(vet_med.Modulo, UMisConvenzioni.Tipologia.CarichiDiSuperficie, UMis.OpzTesto.Predefinito.OpzioniNumero), all, String.Empty, m_o.DisColCsm)
    Next


  End Sub

  ''' <summary>
  ''' With dis_str False, only the wall outline and dimensions are drawn, without water, layers or
  ''' foundation soil.
  ''' </summary>
  Private Sub DisegnaMuro(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno, ByVal dis_str As Boolean)

    ' Layer ed attivazione dello stile
    dis.Stili.AttivaStileRetino(m_sre_mur)

    ' Disegna il muro
    Dim poli As G2dPoligono = m_d.Muro.Vertici.Clone
    dis.AggiungiPoligono(poli, String.Empty, Color.Black)

    If dis_str Then
      ' Only the first groundwater table is drawn, and it goes before the layers.
      If m_d.Stratigrafia.Falda(0).Attiva Then
        poli = PoliFaldaMuro()
        dis.Stili.AttivaStileRetino(m_sre_fal)
        dis.AggiungiPoligono(poli, String.Empty, Color.FromArgb(120, 0, 0, 200))
      End If

      dis.Stili.AttivaStileRetino(m_sre_str)
      For i_str As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
        ' Only layers whose top, at the heel x, lies above the heel are drawn behind the wall.
        ' Deeper ones fall in the area of the foundation polygon.
        If m_d.Stratigrafia.StrZ0(i_str, m_d.Muro.PuntoInferioreMonte.x) > m_d.Muro.PuntoInferioreMonte.y Then
          poli = PoliMonteMuro(i_str)
          ' PoliMonteMuro returns an empty polygon when the layer line meets neither the back
          ' face nor the vertical through its top.
          If Not poli.Vuoto Then dis.AggiungiPoligono(poli, String.Empty, Color.Brown)
        End If
      Next

      ' The foundation polygon uses the layer hatch style activated above.
      poli = PoliFondMuro()
      dis.AggiungiPoligono(poli, String.Empty, Color.Brown)
    End If


    ' Disegna le quote di riferimento
    dis.Stili.AttivaStileQuota(m_squ_mur)
    Dim all As New G2d.Allineamento(0, 1)
    dis.AggiungiQuota(m_d.Muro.PuntoSuperioreValle, m_d.Muro.PuntoSuperioreMonte, m_d.Muro.PuntoSuperioreValle.Traslato(0, 50), Cad.TipoQuota.Allineata, all, String.Empty, Color.Black)
    ' Toe and heel projections are dimensioned only where the slab has a height and a positive
    ' projection.
    If m_d.Muro.AltezzaSuola > 0 And m_d.Muro.SuolaValle > 0 Then
      dis.AggiungiQuota(m_d.Muro.PuntoSuperioreValle, m_d.Muro.PuntoInferioreValle, m_d.Muro.PuntoSuperioreValle.Traslato(0, 50), Cad.TipoQuota.Allineata, all, String.Empty, Color.Black)
    End If
    If m_d.Muro.AltezzaSuola > 0 And m_d.Muro.SuolaMonte > 0 Then
      dis.AggiungiQuota(m_d.Muro.PuntoSuperioreMonte, m_d.Muro.PuntoInferioreMonte, m_d.Muro.PuntoSuperioreMonte.Traslato(0, 50), Cad.TipoQuota.Allineata, all, String.Empty, Color.Black)
    End If
    ' With a toe slab, the valley-side height is split into stem height and slab thickness.
    ' Otherwise one dimension spans the whole height.
    If m_d.Muro.AltezzaSuola <= 0 Or m_d.Muro.SuolaValle <= 0 Then
      dis.AggiungiQuota(m_d.Muro.PuntoSuperioreValle, m_d.Muro.PuntoInferioreValle, m_d.Muro.PuntoInferioreValle.Traslato(-50, 0), Cad.TipoQuota.Verticale, all, String.Empty, Color.Black)
    Else
      dis.AggiungiQuota(m_d.Muro.PuntoSuperioreValle, m_d.Muro.PuntoInferioreValle.Traslato(0, m_d.Muro.AltezzaSuola), m_d.Muro.PuntoInferioreValle.Traslato(-50, 0), Cad.TipoQuota.Verticale, all, String.Empty, Color.Black)
      dis.AggiungiQuota(m_d.Muro.PuntoInferioreValle.Traslato(0, m_d.Muro.AltezzaSuola), m_d.Muro.PuntoInferioreValle, m_d.Muro.PuntoInferioreValle.Traslato(-50, 0), Cad.TipoQuota.Verticale, all, String.Empty, Color.Black)
    End If

  End Sub

  ' Calcola il poligono della parete collegata al muro relativa allo strato 'ind'
  ' Il controllo sull'attivazione dello strato è fatto all'esterno della procedura
  ' Il poligono ha come contorno esterno il paramento del muro e il contorno inferiore
  ' spezzato dall'eventuale tratto della parete allo spiccato del muro
  Private Function PoliMonteMuro(ByVal ind As Integer) As G2dPoligono

    ' Dichiarazione variabili
    Dim i_vrt As Integer
    Dim pt0 As G2dPunto
    Dim pt1 As G2dPunto
    Dim pt2 As G2dPunto
    Dim pt3 As G2dPunto
    Dim pmf As G2dPolilinea
    Dim poli As G2dPoligono

    ' Intersezione delle rette dei vertici dello strato con il paramento monte del muro
    '------------------------------------------------------------------------------------
    If RettaStratoMonteMuro(ind, pt0, pt3) Then
      ' The bottom of this layer is the top line of the next one. The last layer, or one whose
      ' next line misses the wall, is closed at heel level.
      If ind < m_d.Stratigrafia.StrNumero - 1 Then
        ' Lo strato non è l'ultimo della stratigrafia, cerca l'intersezione con lo strato sottostante
        If Not RettaStratoMonteMuro(ind + 1, pt1, pt2) Then
          ' Non ci sono intersezioni con gli strati sottostanti
          pt1 = m_d.Muro.PuntoInferioreMonte
          pt2 = pt1.Clone
          pt2.x += 0.5 * (m_d.Muro.BaseInf + m_d.Muro.BaseSup)
        End If
      Else
        ' E' l'ultimo strato, utilizza il punto alla fine della base 
        ' del muro del primo strato attivo
        pt1 = m_d.Muro.PuntoInferioreMonte
        pt2 = pt1.Clone
        pt2.x += 0.5 * (m_d.Muro.BaseInf + m_d.Muro.BaseSup)
      End If

    Else
      ' Lo strato non è attivo alle coordinate x di monte del muro
      Return New G2dPoligono()
    End If

    ' Crea il poligono degli strati a monte del muro
    '-----------------------------------------------
    poli = New G2dPoligono
    ' The outline runs from the layer top on the back face, down the face to the layer bottom,
    ' then out to the limit x and back up.
    poli.Aggiungi(pt0)
    ' Aggiunge i vertici del paramento monte del muro che sono collegati allo strato
    pmf = m_d.Muro.ParamentoMonte
    ' Vertices are taken in index order. Points equal to pt0 or pt1 are skipped so they are not
    ' added twice.
    For i_vrt = 0 To pmf.NumVertici - 1
      ' Non gestisce il caso in cui i due vertici consecutivi abbiano la stessa y = strato
      If pmf.Vertice(i_vrt).y <= pt0.y AndAlso (pmf.Vertice(i_vrt).y <> pt0.y OrElse pmf.Vertice(i_vrt).x <> pt0.x) AndAlso pmf.Vertice(i_vrt).y >= pt1.y AndAlso (pmf.Vertice(i_vrt).y <> pt1.y OrElse pmf.Vertice(i_vrt).x <> pt1.x) Then poli.Aggiungi(pmf.Vertice(i_vrt))
    Next
    poli.Aggiungi(pt1)
    poli.Aggiungi(pt2)
    poli.Aggiungi(pt3)
    Return poli

  End Function

  ' Calcola il poligono delle fondazioni del muro
  Private Function PoliFondMuro() As G2dPoligono

    ' Dichiarazione variabili
    Dim i_vrt As Integer
    Dim pt0 As G2dPunto
    Dim pt1 As G2dPunto
    Dim pt2 As G2dPunto
    Dim pvf As G2dPolilinea
    Dim poli As G2dPoligono

    ' Intersezione della retta del terreno di fondazione con il paramento valle del muro
    '------------------------------------------------------------------------------------
    pt0 = m_d.Muro.PuntoInferioreValle
    pt0.y += m_d.TerrenoFondazione.AltezzaValle
    ' Horizontal line at the height of the valley-side soil. pt1 receives the point at the
    ' toe-side limit and pt2 the point on the valley face.
    If m_d.TerrenoFondazione.AltezzaValle <= 0 OrElse Not RettaValleMuro(pt0, G2dVettore.VersoreIx, pt1, pt2) Then
      ' Fondazione di altezza nulla o la retta dell'altezza di valle non interseca il paramento di valle
      poli = New G2dPoligono(4)
      pt0 = m_d.Muro.PuntoInferioreMonte
      pt0.x += 0.5 * (m_d.Muro.BaseSup + m_d.Muro.BaseInf)
      poli.Vertice(0) = pt0
      pt0 = m_d.Muro.PuntoInferioreValle
      pt0.x -= 0.5 * (m_d.Muro.BaseSup + m_d.Muro.BaseInf)
      poli.Vertice(1) = pt0
      pt0.y -= 0.25 * m_d.Muro.Altezza
      poli.Vertice(2) = pt0
      pt0 = m_d.Muro.PuntoInferioreMonte
      pt0.x += 0.5 * (m_d.Muro.BaseSup + m_d.Muro.BaseInf)
      pt0.y -= 0.25 * m_d.Muro.Altezza
      poli.Vertice(3) = pt0
      Return poli
    End If

    pvf = m_d.Muro.ParamentoValle

    ' Crea il poligono della fondazione del muro
    '-----------------------------------------------
    poli = New G2dPoligono
    pt0 = m_d.Muro.PuntoInferioreMonte
    pt0.x += 0.5 * (m_d.Muro.BaseSup + m_d.Muro.BaseInf)
    poli.Aggiungi(pt0)
    ' pt0 is reset to the toe so that, in the loop below, it is the lower bound of the
    ' valley-face vertices kept.
    pt0 = m_d.Muro.PuntoInferioreValle
    poli.Aggiungi(pt0)
    ' Aggiunge i vertici del paramento valle del muro che sono collegati alla fondazione
    For i_vrt = pvf.NumVertici - 1 To 0 Step -1
      ' Non gestisce il caso in cui i due vertici consecutivi abbiano la stessa y = strato
      If pvf.Vertice(i_vrt).y <= pt2.y AndAlso (pvf.Vertice(i_vrt).y <> pt2.y OrElse pvf.Vertice(i_vrt).x <> pt2.x) AndAlso pvf.Vertice(i_vrt).y >= pt0.y AndAlso (pvf.Vertice(i_vrt).y <> pt0.y OrElse pvf.Vertice(i_vrt).x <> pt0.x) Then poli.Aggiungi(pvf.Vertice(i_vrt))
    Next
    poli.Aggiungi(pt2)
    poli.Aggiungi(pt1)
    pt0 = m_d.Muro.PuntoInferioreValle
    pt0.x -= 0.5 * (m_d.Muro.BaseSup + m_d.Muro.BaseInf)
    pt0.y -= 0.25 * m_d.Muro.Altezza
    poli.Aggiungi(pt0)
    pt0 = m_d.Muro.PuntoInferioreMonte
    pt0.x += 0.5 * (m_d.Muro.BaseSup + m_d.Muro.BaseInf)
    pt0.y -= 0.25 * m_d.Muro.Altezza
    poli.Aggiungi(pt0)
    Return poli

  End Function

  ' Calcola il poligono della falda collegata al muro
  ' Il controllo sull'attivazione della falda è fatto all'esterno della procedura
  ' Il poligono ha come contorno esterno il paramento del muro e il contorno inferiore
  ' spezzato dall'eventuale tratto della falda allo spiccato del muro
  Private Function PoliFaldaMuro() As G2dPoligono

    ' Dichiarazione variabili
    Dim i_vrt As Integer
    Dim pt0 As G2dPunto
    Dim pt1 As G2dPunto
    Dim pt2 As G2dPunto
    Dim pvf As G2dPolilinea
    Dim pmf As G2dPolilinea

    ' Crea il poligono della falda
    Dim poli As New G2dPoligono

    ' Aggiungi il punto a piè di monte
    pt0 = m_d.Muro.PuntoInferioreMonte
    poli.Aggiungi(pt0)
    ' Aggiungi il punto a piè di valle
    pt0 = m_d.Muro.PuntoInferioreValle
    poli.Aggiungi(pt0)

    ' With valley water above the toe, the outline climbs the valley face to the water line and
    ' goes out to the toe-side limit. Otherwise it goes straight to the limit at toe level.
    If m_d.TerrenoFondazione.AltezzaFaldaValle > 0 AndAlso RettaValleMuro(New G2dPunto(pt0.x, pt0.y + m_d.TerrenoFondazione.AltezzaFaldaValle), G2dVettore.VersoreIx, pt1, pt2) Then
      pvf = m_d.Muro.ParamentoValle
      For i_vrt = pvf.NumVertici - 1 To 0 Step -1
        ' Non gestisce il caso in cui i due vertici consecutivi abbiano la stessa y = strato
        If pvf.Vertice(i_vrt).y <= pt2.y AndAlso (pvf.Vertice(i_vrt).y <> pt2.y OrElse pvf.Vertice(i_vrt).x <> pt2.x) AndAlso pvf.Vertice(i_vrt).y >= pt0.y AndAlso (pvf.Vertice(i_vrt).y <> pt0.y OrElse pvf.Vertice(i_vrt).x <> pt0.x) Then poli.Aggiungi(pvf.Vertice(i_vrt))
      Next
      poli.Aggiungi(pt2)
      poli.Aggiungi(pt1)
    Else
      ' Piano falda sotto il muro
      pt0.x -= 0.5 * (m_d.Muro.BaseSup + m_d.Muro.BaseInf)
      poli.Aggiungi(pt0)
    End If

    pt0 = m_d.Muro.PuntoInferioreValle
    pt0.x -= 0.5 * (m_d.Muro.BaseSup + m_d.Muro.BaseInf)
    pt0.y -= 0.25 * m_d.Muro.Altezza
    poli.Aggiungi(pt0)
    pt0 = m_d.Muro.PuntoInferioreMonte
    pt0.x += 0.5 * (m_d.Muro.BaseSup + m_d.Muro.BaseInf)
    pt0.y -= 0.25 * m_d.Muro.Altezza
    poli.Aggiungi(pt0)

    ' Intersezione della retta della falda con il paramento monte del muro
    '------------------------------------------------------------------------------------
    If Not RettaFaldaMonteMuro(pt1, pt2) Then
      ' La retta della falda non interseca il paramento di monte di muro
      pt0 = m_d.Muro.PuntoInferioreMonte
      pt0.x += 0.5 * (m_d.Muro.BaseSup + m_d.Muro.BaseInf)
      poli.Aggiungi(pt0)
      Return poli
    End If

    ' Aggiunge il vertice sulla retta della falda
    poli.Aggiungi(pt2)
    poli.Aggiungi(pt1)

    ' Aggiunge i vertici del paramento di monte del muro che sono a quota compresa tra
    ' l'intersezione della falda e il punto a piè di monte del muro
    pt2 = m_d.Muro.PuntoInferioreMonte
    pmf = m_d.Muro.ParamentoMonte
    For i_vrt = 0 To pmf.NumVertici - 1
      ' Non gestisce il caso in cui i due vertici consecutivi abbiano la stessa y = strato
      If pmf.Vertice(i_vrt).y <= pt1.y AndAlso (pmf.Vertice(i_vrt).y <> pt1.y OrElse pmf.Vertice(i_vrt).x <> pt1.x) AndAlso pmf.Vertice(i_vrt).y >= pt2.y AndAlso (pmf.Vertice(i_vrt).y <> pt2.y OrElse pmf.Vertice(i_vrt).x <> pt2.x) Then poli.Aggiungi(pmf.Vertice(i_vrt))
    Next

    Return poli

  End Function

#End Region

  ''' <summary>
  ''' Intersects the top line of layer ind with the back face. p0 lies on the face and p1 at the
  ''' heel-side limit. Returns False when nothing is met.
  ''' </summary>
  Private Function RettaStratoMonteMuro(ByVal ind As Integer, ByRef p0 As G2dPunto, ByRef p1 As G2dPunto) As Boolean

    Dim pt0 As G2dPunto
    Dim vt0 As G2dVettore

    m_d.Stratigrafia.StrOrizzonteSup(ind, pt0, vt0)
    Return RettaMonteMuro(pt0, vt0, p0, p1)

  End Function

  ''' <summary>
  ''' Same as RettaStratoMonteMuro, using the first groundwater table.
  ''' </summary>
  Private Function RettaFaldaMonteMuro(ByRef p0 As G2dPunto, ByRef p1 As G2dPunto) As Boolean

    Dim pt0 As G2dPunto
    Dim vt0 As G2dVettore

    m_d.Stratigrafia.FalOrizzonteSup(0, pt0, vt0)
    Return RettaMonteMuro(pt0, vt0, p0, p1)

  End Function

  ' Esegue l'intersezione della retta definita da pt e vt con il paramento di monte del muro
  ' Se vt è parallelo al paramento di monte del muro e il punto superiore di monte del 
  ' muro è a valle di pt , fa un intersezione con la retta passante per l'estremo superiore di monte
  ' e perpendicolare alla base del muro, in corrispondenza dell'estremo superiore
  Private Function RettaMonteMuro(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByRef p0 As G2dPunto, ByRef p1 As G2dPunto) As Boolean

    ' Dichiarazione variabili
    Dim pmf As G2dPolilinea
    Dim ipt As G2dInsPunti
    Dim num_ins As Integer

    ' Intersezione del vettore con il paramento monte del muro
    '---------------------------------------------------------
    pmf = m_d.Muro.ParamentoMonte
    ipt = New G2dInsPunti
    num_ins = pmf.Interseca(pr, vr, ipt, False)
    ' When the line misses the back face, it is intersected with the vertical ray through the
    ' top back corner.
    If num_ins <= 0 Then
      ' Intersezione del raggio verticale del punto superiore monte del muro 
      ' con il vettore, senza tenere conto dell'eventuale offset sup e inf base muro
      Dim pt_tmp As G2dPunto = m_d.Muro.PuntoSuperioreMonte
      Dim vt_ver As New G2dVettore(0, 1)
      num_ins = IntersecaRaggioRetta(pt_tmp, vt_ver, pr, vr, p0)
      If num_ins > 0 Then
        num_ins = 1
        ipt.Svuota()
        ipt.Aggiungi(p0)
      End If
    End If

    If num_ins > 0 Then
      ' Intersezioni trovate
      p0 = ipt.Punto(0) ' Intersezione monte
      p1 = p0.Clone
      ' The second point lies at the heel-side limit x. For a horizontal line (v = 0) it has the
      ' same height as p0.
      p1.x = m_d.Muro.PuntoInferioreMonte.x + 0.5 * (m_d.Muro.BaseInf + m_d.Muro.BaseSup)
      vr.Versore()
      p1.y += (p1.x - p0.x) * vr.v
      Return True
    End If

    Return False

  End Function

  ' Esegue l'intersezione della retta definita da pt e vt con il paramento di valle del muro
  ' Se vt è parallelo al paramento di valle del muro e il punto superiore di valle del 
  ' muro è a monte di pt , fa un intersezione con la retta passante per l'estremo superiore di valle
  ' e perpendicolare alla base del muro, in corrispondenza dell'estremo superiore
  Private Function RettaValleMuro(ByVal pr As G2dPunto, ByVal vr As G2dVettore, ByRef p0 As G2dPunto, ByRef p1 As G2dPunto) As Boolean

    ' Dichiarazione variabili
    Dim pvf As G2dPolilinea
    Dim ipt As G2dInsPunti
    Dim num_ins As Integer

    ' Intersezione del vettore con il paramento valle del muro
    '---------------------------------------------------------
    pvf = m_d.Muro.ParamentoValle
    ipt = New G2dInsPunti
    num_ins = pvf.Interseca(pr, vr, ipt, False)
    If num_ins <= 0 Then
      ' Intersezione del raggio verticale del punto superiore valle del muro 
      ' con il vettore, senza tenere conto dell'eventuale offset sup e inf base muro
      Dim pt_tmp As G2dPunto = m_d.Muro.PuntoSuperioreValle
      Dim vt_ver As New G2dVettore(0, 1)
      num_ins = IntersecaRaggioRetta(pt_tmp, vt_ver, pr, vr, p1)
      If num_ins > 0 Then
        num_ins = 1
        ipt.Svuota()
        ipt.Aggiungi(p1)
      End If
    End If

    If num_ins > 0 Then
      ' Intersezioni trovate
      p1 = ipt.Punto(0) ' Intersezione valle
      p0 = p1.Clone
      ' Mirror of RettaMonteMuro: p1 lies on the valley face and p0 at the toe-side limit x.
      p0.x = m_d.Muro.PuntoInferioreValle.x - 0.5 * (m_d.Muro.BaseInf + m_d.Muro.BaseSup)
      vr.Versore()
      p0.y -= (p1.x - p0.x) * vr.v
      Return True
    End If

    Return False

  End Function

#Region "Dichiarazione dei metodi di conversione da / in xml"
  Public Function ModelloFondSuper() As ModSuperFond

    ' Esegue un calcolo del muro spinto
    Calcola(Nothing)

    Dim mfo As New ModSuperFond
    ' Checking of each entered value is off while the fields are filled and on again before
    ' returning. New assignments belong between the two lines.
    mfo.Dati.ControllaOgniDatoInserito = False
    mfo.Dati.FonX0 = 0
    mfo.Dati.FonZ0 = 0
    mfo.Dati.FonBase = m_d.Muro.BaseInf
    mfo.Dati.FonLunghezza = m_d.Muro.Lunghezza
    mfo.Dati.FonAltezza = m_d.Muro.AltezzaSuola
    mfo.Dati.FonInclinazione = 0
    mfo.Dati.FonGamma = m_d.Muro.Gamma
    mfo.Dati.FonUsaPesoProprio = False
    mfo.Dati.TerZ0 = m_d.TerrenoFondazione.AltezzaValle
    mfo.Dati.TerFi = m_d.TerrenoFondazione.Fi
    mfo.Dati.TerCoe = 0
    mfo.Dati.TerSu = 0.4
    mfo.Dati.TerGd = m_d.TerrenoFondazione.Gd
    mfo.Dati.TerGt = m_d.TerrenoFondazione.Gt
    mfo.Dati.TerInclinazione = 0
    mfo.Dati.TerRappAttrito = m_d.TerrenoFondazione.RappAttrito
    mfo.Dati.TerAttivaResLat = m_d.TerrenoFondazione.AttivaKp
    ' The lateral resistance depth cannot exceed the soil above the base: AttivaKpHmax 150 with
    ' AltezzaValle 100 gives 100.
    mfo.Dati.TerAttivaResLatHmax = Math.Min(m_d.TerrenoFondazione.AttivaKpHmax, mfo.Dati.TerZ0 - mfo.Dati.FonZ0)
    mfo.Dati.FalAttiva = m_d.Stratigrafia.Falda(0).Attiva
    mfo.Dati.FalZ0 = m_d.TerrenoFondazione.AltezzaFaldaValle
    mfo.Dati.FalGw = m_d.Stratigrafia.Falda(0).Fluido.Gw
    mfo.Dati.FalSottoSpinta = False
    ' The load position is measured from the middle of the base.
    mfo.Dati.SolX0 = m_r.VerRt.x - m_d.Muro.PuntoMedioBaseInf.x
    ' Signs are flipped and the resultant per reference width is scaled to the whole wall. For
    ' example, v = -50 with LarghezzaRif 100 on a wall 1000 long gives N = 500.
    mfo.Dati.SolN(0) = -m_r.VerRt.v * m_d.Muro.Lunghezza / m_d.LarghezzaRif
    mfo.Dati.SolT(0) = -m_r.VerRt.u * m_d.Muro.Lunghezza / m_d.LarghezzaRif
    mfo.Dati.SolM(0) = 0
    mfo.Dati.SolApplicaAllaBase = True
    Select Case m_d.Metodo
      ' Every method other than En1997p1 maps to DMLLPP13mar88.
      Case ModMetodo.En1997p1 : mfo.Dati.Metodo = ModSuperFond.ModMetodo.En1997p1
      Case Else : mfo.Dati.Metodo = ModSuperFond.ModMetodo.DMLLPP13mar88
    End Select
    mfo.Dati.NormaEC7GammaFi = m_d.DatiEC7.GammaFi
    mfo.Dati.NormaEC7GammaCoe = 1.25
    mfo.Dati.NormaEC7GammaSu = 1.4
    mfo.Dati.NormaEC7GammaRh = m_d.DatiEC7.GammaRh
    mfo.Dati.NormaEC7GammaRv = m_d.DatiEC7.GammaRv
    mfo.Dati.ControllaOgniDatoInserito = True
    Return mfo

  End Function

  Public Function ModelloPaliElas() As ModPaliElas

    ' Esegue un calcolo del muro spinto
    Calcola(Nothing)

    Dim mpe As New ModPaliElas
    mpe.Dati.ControllaOgniDatoInserito = False
    mpe.Dati.FonX0 = 0
    mpe.Dati.FonLar = m_d.Muro.BaseInf
    ' Convert.ToInt32 rounds halves to even. BaseInf 500 gives 2.5 and 2 piles, and BaseInf 700
    ' gives 3.5 and 4 piles. The floor of 2 holds for narrow bases.
    mpe.Dati.PalNumero = Math.Max(2, Convert.ToInt32(m_d.Muro.BaseInf / 200))
    ' Each pile is vertical, 40 in diameter and 1.5 times the wall height long.
    For i_pal As Integer = 0 To mpe.Dati.PalNumero - 1
      mpe.Dati.PalLunghezza(i_pal) = m_d.Muro.Altezza * 1.5
      mpe.Dati.PalInclinazione(i_pal) = 0
      mpe.Dati.PalDiametro(i_pal) = 40
      If m_d.Muro.BaseInf > 50 Then
        ' Piles are spread evenly between points 25 in from each base edge. With BaseInf 600 and
        ' 3 piles they sit at -275, 0 and 275. PalNumero is at least 2, so the divisor is never
        ' zero.
        mpe.Dati.PalX0(i_pal) = -((m_d.Muro.BaseInf - 50) / 2) + i_pal * ((m_d.Muro.BaseInf - 50) / (mpe.Dati.PalNumero - 1))
      Else
        ' On a base of 50 or less, piles alternate at minus and plus a third of the base, so
        ' every pile after the first two repeats one of those positions.
        If i_pal Mod 2 = 0 Then
          mpe.Dati.PalX0(i_pal) = -m_d.Muro.BaseInf / 3
        Else
          mpe.Dati.PalX0(i_pal) = m_d.Muro.BaseInf / 3
        End If
      End If
    Next
    mpe.Dati.SolX0 = m_r.VerRt.x - m_d.Muro.PuntoMedioBaseInf.x
    mpe.Dati.SolN(0) = -m_r.VerRt.v * m_d.Muro.Lunghezza / m_d.LarghezzaRif
    mpe.Dati.SolT(0) = -m_r.VerRt.u * m_d.Muro.Lunghezza / m_d.LarghezzaRif
    mpe.Dati.SolM(0) = 0
    mpe.Dati.ControllaOgniDatoInserito = True
    Return mpe

  End Function


  Private Sub ConvertiInXmlV1(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String)

    wrt.WriteStartElement("ModSpintaMuro", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "1.0")
    wrt.WriteAttributeString("met", ns_uri, Xml.XmlConvert.ToString(CInt(m_d.Metodo)))
    wrt.WriteAttributeString("d", ns_uri, Xml.XmlConvert.ToString(m_d.StrRappAttrito))
    wrt.WriteAttributeString("dzsp", ns_uri, Xml.XmlConvert.ToString(m_d.InterasseCalcolo))
    wrt.WriteAttributeString("lsp", ns_uri, Xml.XmlConvert.ToString(m_d.LarghezzaRif))

    ' Scrive i dati delle sezioni subordinate
    m_d.Muro.ConvertiInXml(wrt, ns_uri)
    m_d.Carico.ConvertiInXml(wrt, ns_uri)
    m_d.TerrenoFondazione.ConvertiInXml(wrt, ns_uri)
    m_d.Stratigrafia.ConvertiInXml(wrt, ns_uri)
    m_d.DatiEC7.ConvertiInXml(wrt, ns_uri)
    m_d.DatiOPCM3274.ConvertiInXml(wrt, ns_uri)
    m_d.DatiEC8.ConvertiInXml(wrt, ns_uri)

    wrt.WriteEndElement()

  End Sub

  Private Sub ConvertiInXmlV2(ByVal wrt As Xml.XmlWriter, ByVal ns_uri As String, ByVal c As ModModello.Campi)

    wrt.WriteStartElement("ModSpintaMuro", ns_uri)
    wrt.WriteAttributeString("versione", ns_uri, "2.0")

    ' Scrive gli oggetti generali comuni a tutti i modelli
    c.ConvertiInXml(wrt, ns_uri)

    m_d.ConvertiInXml(wrt, ns_uri)
    m_o.ConvertiInXml(wrt, ns_uri)
    m_r.ConvertiInXml(wrt, ns_uri)

    wrt.WriteEndElement()

  End Sub

  Private Sub ConvertiDaXmlV1(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String)

    Dim nome As String

    ' Legge i dati dagli attributi
    Dim met As ModMetodo
    Dim rat As Double
    Dim dzsp As Double
    Dim lsp As Double
    ' Attributes are matched by name and may come in any order. A missing one leaves its local
    ' at zero, so a file without "met" loads the method with value 0. Other attributes,
    ' "versione" included, are ignored.
    While rdr.MoveToNextAttribute()
      nome = rdr.LocalName
      If nome = "met" Then
        met = CType(Xml.XmlConvert.ToInt32(rdr.Value), ModMetodo)
      ElseIf nome = "d" Then
        rat = Xml.XmlConvert.ToDouble(rdr.Value)
      ElseIf nome = "dzsp" Then
        dzsp = Xml.XmlConvert.ToDouble(rdr.Value)
      ElseIf nome = "lsp" Then
        lsp = Xml.XmlConvert.ToDouble(rdr.Value)
      End If
    End While
    ' Returns from the attributes to the element itself, so Depth and the following Read refer
    ' to the element.
    rdr.MoveToElement()
    Dim d0 As Integer = rdr.Depth

    ' Legge i nodi figli
    rdr.Read()
    ' An empty element leaves m_d unchanged.
    If rdr.Depth <= d0 Then Exit Sub ' L'elemento è terminato
    Do

      If rdr.NodeType = Xml.XmlNodeType.Element Then

        ' Legge gli oggetti subordinati
        Dim mur As New ModMuro
        mur.ConvertiDaXml(rdr, ns_uri)
        ' Skips whitespace and end tags up to the next section. If the parent element closes
        ' first, the load stops and m_d keeps its old values.
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= d0 Then Exit Sub
        Loop

        Dim crc As New ModCaricoNas
        crc.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= d0 Then Exit Sub
        Loop

        Dim tfn As New ModTerrenoFond
        tfn.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= d0 Then Exit Sub
        Loop

        Dim sti As New GeoStrPiana2d
        sti.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= d0 Then Exit Sub
        Loop

        Dim dc7 As New DatiEC7p1
        dc7.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= d0 Then Exit Sub
        Loop

        Dim d74 As New DatiOPCM3274
        d74.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= d0 Then Exit Sub
        Loop

        Dim dc8 As New DatiEC8p5
        dc8.ConvertiDaXml(rdr, ns_uri)

        ' m_d is written only after all seven sections have been read, so an element that ends
        ' early leaves the previous data untouched.
        m_d.StrRappAttrito = rat
        m_d.Metodo = met
        m_d.InterasseCalcolo = dzsp
        m_d.LarghezzaRif = lsp
        m_d.Muro = mur
        m_d.Carico = crc
        m_d.TerrenoFondazione = tfn
        m_d.Stratigrafia = sti
        m_d.DatiEC7 = dc7
        m_d.DatiOPCM3274 = d74
        m_d.DatiEC8 = dc8

        ' Esce dall'elemento
        XmlConv.XmlEsciDaElemento(rdr, d0)

        ' Uscendo da questa procedura il reader prosegue con la lettura dei nodi
        ' fratelli della sezione

        Exit Do

      End If

      ' Passa al prossimo nodo
      rdr.Read()
      If rdr.Depth <= d0 Then Exit Sub ' L'elemento è terminato

    Loop

  End Sub

  Private Sub ConvertiDaXmlV2(ByVal rdr As Xml.XmlReader, ByVal ns_uri As String, ByVal c As ModModello.Campi)

    ' Legge le sezioni dell'oggetto
    rdr.MoveToElement()
    Dim d0 As Integer = rdr.Depth

    ' Avanza al primo nodo figlio di questo elemento
    rdr.Read()
    If rdr.Depth <= d0 Then Exit Sub ' L'elemento è terminato
    Do

      ' Se il reader è posizionato su un elemento esegue l'assegnamento
      If rdr.NodeType = Xml.XmlNodeType.Element Then

        ' Legge gli oggetti comuni a tutti i modelli
        c.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= d0 Then Exit Sub
        Loop

        ' Legge gli oggetti propri di questo modello
        m_d.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= d0 Then Exit Sub
        Loop

        m_o.ConvertiDaXml(rdr, ns_uri)
        Do While rdr.NodeType <> Xml.XmlNodeType.Element
          rdr.Read()
          If rdr.Depth <= d0 Then Exit Sub
        Loop

        m_r.ConvertiDaXml(rdr, ns_uri)

        ' Esce dall'elemento
        XmlConv.XmlEsciDaElemento(rdr, d0)

        ' Uscendo da questa procedura il reader prosegue con la lettura dei nodi
        ' fratelli della sezione

        Exit Do

      End If

      ' Passa al prossimo nodo
      rdr.Read()
      If rdr.Depth <= d0 Then Exit Sub ' L'elemento è terminato

    Loop

  End Sub

  ' Conversione da/in stringa XML
  Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
    If String.IsNullOrEmpty(ns_prefix) Then Return "ModSpintaMuro"
    Return ns_prefix + ":ModSpintaMuro"
  End Function

#End Region

#Region "Form associate al modello"
  Protected Overrides ReadOnly Property DatiCalcolo() As ModDati
    Get
      Return m_d
    End Get
  End Property

  Protected Overrides ReadOnly Property OpzioniCalcolo() As ModOpzioni
    Get
      Return m_o
    End Get
  End Property

  Protected Overrides ReadOnly Property RisultatiCalcolo() As ModRisultati
    Get
      Return m_r
    End Get
  End Property

#End Region

#Region "Implementazione delle procedure di calcolo"
  Protected Overrides Function EseguiCalcolo(ByVal eer As IErrAscoltatoreEsteso) As Boolean

    ' Wall and soil are aligned before the results are sized from the wall.
    m_d.AllineaMuroTerreno()

    ' Inizializza i risultati
    m_r.Imposta(m_d.Muro, m_d.InterasseCalcolo, m_d.LarghezzaRif)

    ' Calcola i vettori di spinta
    CalcolaVettori()
    ' Calcola le risultanti spinte minima e massima
    CalcolaRisultanti()

    ' Esegue le verifiche
    CalcolaVerifiche()

    Return True

  End Function

  Protected Overloads Overrides Sub EseguiDisegno(ByVal dis As ICadDisegno, ByVal ind As Model.IndicazioniDisegno)

    ' Controlla se è presente un risultato
    If m_r.RisMm <= 0 Then Exit Sub

    ' Determina i rapporti di stato limite per l'attribuzione dei colori agli stili
    Dim part_gam_rh As Double
    Dim part_gam_rv As Double
    Dim part_ec7 As Double
    ' RapportiSpinte fills the ratios in the order ec7, rv, rh, while CreaStiliDisegno takes
    ' them as rv, rh, ec7.
    RapportiSpinte(part_ec7, part_gam_rv, part_gam_rh)

    ' Crea gli stili grafici da utilizzare per il disegno degli oggetti
    CreaStiliDisegno(dis, ind, part_gam_rv, part_gam_rh, part_ec7)

    ' Disegna il muro
    DisegnaMuro(dis, ind, True)

    ' Disegna il carico sul terrapieno
    DisegnaCarichi(dis, ind)

    ' Disegna il poligono delle spinte
    DisegnaSpinte(dis, ind)

    ' Disegna i testi delle pressioni e dei dati
    DisegnaTesti(dis, ind)

    ' Disegna le risultanti
    DisegnaRisultanti(dis, ind)

  End Sub

#End Region

End Class
