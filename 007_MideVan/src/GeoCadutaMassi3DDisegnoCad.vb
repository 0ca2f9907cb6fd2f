' Draws the results of a falling-block analysis into an ICadDisegno: a trajectory profile with an
' event table, histograms for one section or barrier, min/max/mean/95% graphs along the line of
' sections, and coloured isoline maps with their legends. Each Disegna routine takes a DatiAnalisi
' and one of the option classes, which carry the language code, the unit system, text rounding,
' size coefficients and a style-name prefix. Each routine first gets or creates the named line,
' text and hatch styles. It sizes them from the extent of what it will draw and overwrites their
' properties, then adds segments, polylines, polygons and texts that refer to those styles by
' index. Styles are found by name, so two drawings made with the same prefix share one set of
' styles, and the later call decides their sizes.
Imports System.Globalization
Imports MideVan.GeoCadutaMassi3D

Public Module GeoCadutaMassi3DDisegnoCad
  ''' <summary>
  ''' Options for DisegnaTraiettoria, which reads every property here except UMConvenzioni.
  ''' AltezzaTesto and SpessoreLinea turn the trajectory's bounding rectangle into text heights and
  ''' line widths for the CreaSt helpers.
  ''' </summary>
  Public Class OpzioniTraiettoria
    ''' <summary>
    ''' Tested bit by bit with And, so Energia and Velocita can be combined. Each one adds a graph
    ''' above the trajectory, and speed is stacked above energy when both are set.
    ''' </summary>
    Public Property TipoGrafico As DatiMoto = DatiMoto.Nulla
    Public Property UMConvenzioni As UMisConvenzioni = UMisConvenzioni.Predefinito
    Public Property UMSistema As UMisSistema = UMisSistema.Predefinito
    Public Property OpzTesto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    ''' <summary>
    ''' VB runs the property initializers before this body, so these two settings replace the
    ''' rounding carried by OpzTesto.Predefinito: trajectory labels show 4 significant digits.
    ''' </summary>
    Sub New()
      OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      OpzTesto.OpzioniNumero.CifreSignificative = 4
    End Sub
    ''' <summary>
    ''' Every routine in the module compares this case-insensitively with "en". Any other code,
    ''' empty included, gives the Italian labels.
    ''' </summary>
    Public Property CodiceLingua As String = CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
    ''' <summary>
    ''' Style names are built as Prefisso &amp; "_Tratto0", "_Testo1" and so on. Another drawing
    ''' with the same prefix reuses these styles and resizes them.
    ''' </summary>
    Public Property Prefisso As String = "Tra3D"
    ''' <summary>
    ''' When True, the table under the trajectory gets an extra row under each quantity with the
    ''' difference between consecutive events, placed halfway between them.
    ''' </summary>
    Public Property Parziali As Boolean = True
    ''' <summary>
    ''' When True, grey dashed leader lines join each event to the axes and to the graph axes.
    ''' </summary>
    Public Property Tratti As Boolean = True
    Public Property CoefficienteTesti As Double = 1
    Public Property CoefficienteLinee As Double = 1
    ''' <summary>
    ''' Horizontal stretch of the whole trajectory drawing. 1 leaves it unchanged, and 2 doubles
    ''' widths while heights stay the same.
    ''' </summary>
    Public Property ScalaX As Double = 1
    ''' <summary>
    ''' Text height is one fortieth of the rectangle height times CoefficienteTesti. For example,
    ''' Altezza 200 and coefficient 1 give 5.
    ''' </summary>
    Friend Function AltezzaTesto(ByVal r As G2dRett) As Double
      Dim alt As Double = r.Altezza / 40
      Return alt * Me.CoefficienteTesti
    End Function
    ''' <summary>
    ''' Line width is half the mean of the stretched width and the height, divided by 300. For
    ''' example, Base 600, ScalaX 1 and Altezza 200 give 0.5*800/300 ≈ 1.33, which is then
    ''' multiplied by CoefficienteLinee.
    ''' </summary>
    Friend Function SpessoreLinea(ByVal r As G2dRett) As Double
      Dim sp As Double = 0.5 * (r.Base * Me.ScalaX + r.Altezza) / 300
      Return sp * Me.CoefficienteLinee
    End Function
  End Class
  ''' <summary>
  ''' Options for DisegnaGraficoBarriera, which passes them to StatDisegnoCad.OpzioniGrafico for the
  ''' two stacked diagrams.
  ''' </summary>
  Public Class OpzioniBarriera
    Public Property TipoGrafico As DatiMoto = DatiMoto.Nulla
    Public Property OpzTesto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    ''' <summary>
    ''' Runs after the initializers. The 2 decimals set here become NumeroDecimaliY of the diagrams.
    ''' </summary>
    Sub New()
      OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
      OpzTesto.OpzioniNumero.Decimali = 2
    End Sub
    Public Property CodiceLingua As String = CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
    Public Property Prefisso As String = "Bar3D"
    ''' <summary>
    ''' Origin of the upper diagram. The lower diagram is placed 1.25 diagram heights below it.
    ''' </summary>
    Public Property Origine As G2dPunto = G2dPunto.Zero
    ''' <summary>
    ''' u is the width and v is the height of each of the two diagrams.
    ''' </summary>
    Public Property Dimensioni As G2dVettore = G2dVettore.Zero
    Public Property CoefficienteTesti As Double = 1
    Public Property CoefficienteLinee As Double = 1
  End Class
  ''' <summary>
  ''' Options for DisegnaGraficoSezioni, the graphs of statistics against distance along the
  ''' sections.
  ''' </summary>
  Public Class OpzioniSezioni
    Public Property TipoGrafico As DatiMoto = DatiMoto.Nulla
    Public Property UMConvenzioni As UMisConvenzioni = UMisConvenzioni.Predefinito
    Public Property UMSistema As UMisSistema = UMisSistema.Predefinito
    Public Property OpzTesto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    Sub New()
      OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      OpzTesto.OpzioniNumero.CifreSignificative = 4
    End Sub
    Public Property CodiceLingua As String = CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
    Public Property Prefisso As String = "Sez3D"
    ''' <summary>
    ''' Only v reaches the graphs, as the y of the first graph's origin. Each graph's x origin comes
    ''' from the distance of the first section that has data.
    ''' </summary>
    Public Property Traslazione As G2dVettore = G2dVettore.Zero
    Public Property CoefficienteTesti As Double = 1
    Public Property CoefficienteLinee As Double = 1
    ''' <summary>
    ''' The four colours paint the Max, Mean, 95% and Min series, each used for both arguments of
    ''' DatiSerie.
    ''' </summary>
    Public Property ColoreMax As Drawing.Color = Drawing.Color.Blue
    Public Property ColoreMed As Drawing.Color = Drawing.Color.Black
    Public Property Colore095 As Drawing.Color = Drawing.Color.Red
    Public Property ColoreMin As Drawing.Color = Drawing.Color.Green
  End Class
  ''' <summary>
  ''' Opzioni per la creazione del disegno delle sezioni
  ''' </summary>
  Public Class OpzioniSezione
    ''' <summary>
    ''' Compared with = in DisegnaGraficoSezione. Only exactly Velocita or exactly Energia switches
    ''' the statistic, and any other value keeps the height over the profile.
    ''' </summary>
    Public Property TipoGrafico As DatiMoto = DatiMoto.Nulla
    Public Property OpzTesto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    Sub New()
      OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.Decimali
      OpzTesto.OpzioniNumero.Decimali = 2
    End Sub
    Public Property CodiceLingua As String = CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
    Public Property Prefisso As String = "Sez3D"
    Public Property Origine As G2dPunto = G2dPunto.Zero
    Public Property Dimensioni As G2dVettore = G2dVettore.Zero
    Public Property CoefficienteTesti As Double = 1
    Public Property CoefficienteLinee As Double = 1
  End Class

#Region "Disegni varii"
  ''' <summary>
  ''' Draws trajectory itr: the sampled path in red with brown chords between events, optional
  ''' energy and speed graphs above it, and below it a table of time, Z level, distance, speed and
  ''' energy for each event. All spacings are multiples of testoAltezza, the Testo0 height, so the
  ''' layout scales with the trajectory's extent.
  ''' </summary>
  Sub DisegnaTraiettoria(ByVal da As DatiAnalisi,
                         ByVal itr As Integer, ByVal dis As ICadDisegno, ByVal opz As OpzioniTraiettoria)
    Dim iStileTesto0, iStileTesto1, iStileTesto2, iStileTesto3 As Integer
    Dim iStileTratto0, iStileTratto1, iStileTratto2, iStileTratto3 As Integer
    ' pl is the sampled trajectory and rtr its bounds. The styles below are sized from this
    ' unstretched rectangle, and SpessoreLinea applies ScalaX on its own.
    Dim pl As G2dPolilinea = da.ProgressiveTraiettoria2D(itr, 0.1, 10)
    Dim rtr As G2dRett = pl.Limiti

    ' The styles must exist before testoAltezza is read back from Testo0, because all the
    ' positions below depend on it.
    iStileTratto0 = CreaStTratto0(dis, opz.Prefisso & "_Tratto0", opz, rtr)
    iStileTratto1 = CreaStTratto1(dis, opz.Prefisso & "_Tratto1", opz, rtr)
    iStileTratto2 = CreaStTratto2(dis, opz.Prefisso & "_Tratto2", opz, rtr)
    iStileTratto3 = CreaStTratto3(dis, opz.Prefisso & "_Tratto3", opz, rtr)
    iStileTesto0 = CreaStTesto0(dis, opz.Prefisso & "_Testo0", opz, rtr)
    iStileTesto1 = CreaStTesto1(dis, opz.Prefisso & "_Testo1", opz, rtr)
    iStileTesto2 = CreaStTesto2(dis, opz.Prefisso & "_Testo2", opz, rtr)
    iStileTesto3 = CreaStTesto3(dis, opz.Prefisso & "_Testo3", opz, rtr)

    ' Widens rtr to the stretched extent so that axes, separators and table rows cover the
    ' stretched drawing. For example, Base 100 with ScalaX 2 moves PMax.x to PMin.x + 200.
    If opz.ScalaX <> 1 Then
      Dim pMax As New G2dPunto(rtr.PMin.x + rtr.Base * opz.ScalaX, rtr.PMax.y)
      rtr.PMax = pMax
    End If

    ' Equals max(AltezzaTesto(rtr), 0.001) as stored by CreaStTesto0. It serves as the unit gap
    ' for every offset that follows.
    Dim testoAltezza As Double = dis.Stili.StileTesto(iStileTesto0).Testo.Altezza
    Dim nEv As Integer = da.DatiTraiettorie(itr).NumeroEventi
    Dim p1, p2, p3, p4 As G2dPunto
    ' Axes of the trajectory frame, one text height outside rtr. For example, with PMin (0,0),
    ' Base 100, Altezza 40 and testoAltezza 1, the horizontal axis runs from (-1,-1) to (101,-1)
    ' and the vertical axis from (-1,-1) to (-1,41).
    p1 = rtr.PMin.Traslato(-testoAltezza, -testoAltezza)
    p2 = rtr.PMin.Traslato(rtr.Base + testoAltezza, -testoAltezza)
    p3 = rtr.PMin.Traslato(-testoAltezza, -testoAltezza)
    p4 = rtr.PMin.Traslato(-testoAltezza, rtr.Altezza + testoAltezza)

    Dim p11, p12, p13, p14 As G2dPunto
    ' Axes of the energy graph. The base is at the top of the frame, and the vertical axis is half
    ' the trajectory height plus two gaps. With the numbers above, the base runs from (-1,41) to
    ' (101,41) and the vertical axis rises to (-1,63).
    p11 = rtr.PMin.Traslato(-testoAltezza, rtr.Altezza + testoAltezza)
    p12 = p11.Traslato(rtr.Base + 2 * testoAltezza, 0)
    p13 = p11
    p14 = p13.Traslato(0, 0.5 * rtr.Altezza + testoAltezza + testoAltezza)
    Dim p21, p22, p23, p24 As G2dPunto
    ' By default the speed graph takes the same place as the energy graph, which is right when
    ' energy is not requested.
    p21 = rtr.PMin.Traslato(-testoAltezza, rtr.Altezza + testoAltezza)
    p22 = p11.Traslato(rtr.Base + 2 * testoAltezza, 0)
    p23 = p11
    p24 = p13.Traslato(0, 0.5 * rtr.Altezza + testoAltezza + testoAltezza)

    ' With energy requested, the speed graph moves up by the height of the energy band. With the
    ' numbers above, p21 becomes (-1,63), where the energy vertical axis ends.
    If (opz.TipoGrafico And DatiMoto.Energia) = DatiMoto.Energia Then
      ' è richiesta l'energia
      p21 = rtr.PMin.Traslato(-testoAltezza, rtr.Altezza + testoAltezza + 0.5 * rtr.Altezza + testoAltezza + testoAltezza)
      p22 = p21.Traslato(rtr.Base + 2 * testoAltezza, 0)
      p23 = p21
      p24 = p23.Traslato(0, 0.5 * rtr.Altezza + testoAltezza + testoAltezza)
    End If

    ' verifica energia
    If (opz.TipoGrafico And DatiMoto.Energia) = DatiMoto.Energia Then
      ' Same sampling as pl, with Energia selected, so x matches the trajectory and y holds the
      ' energy.
      Dim plEn As G2dPolilinea = da.ProgressiveTraiettoria2D(itr, DatiMoto.Energia, 0.1, 10)
      Dim rEn As G2dRett = plEn.Limiti
      ' A zero height would make scalayEn a division by zero, so a flat or empty energy curve
      ' draws nothing in this band.
      If rEn.Altezza > 0 Then
        dis.AggiungiSegmento(p11, p12, String.Empty, Drawing.Color.Black, iStileTratto0)
        dis.AggiungiSegmento(p13, p14, String.Empty, Drawing.Color.Black, iStileTratto0)
        Dim qEn As G2dPunto
        ' Moves the curve's lower-left corner to (p11.x+t, p11.y+t), one gap inside the band's
        ' axes. That corner is then passed to ImpScala as the centre of the scaling.
        Dim vcorrEn As G2dVettore = New G2dVettore(p11.x + testoAltezza - rEn.PMin.x, p11.y + testoAltezza - rEn.PMin.y)
        plEn.Trasla(vcorrEn)
        ' Maps the energy range onto half the trajectory height. For example, rtr.Altezza 40 and
        ' an energy span of 2000 give a factor of 0.01, so the band is 20 units tall.
        Dim scalayEn As Double = 0.5 * rtr.Altezza / rEn.Altezza
        Dim trEn As New G2dTrasf
        trEn.ImpScala(opz.ScalaX, scalayEn, p11.x + testoAltezza, p11.y + testoAltezza)
        plEn.Trasforma(trEn)
        dis.AggiungiPolilinea(plEn, String.Empty, Drawing.Color.Red, iStileTratto0)
        Dim qEncor As G2dPunto
        Dim testoEc As String
        Dim qEz As G2dPunto, EnergiaEz As Double
        ' One marker per event. Each event point goes through the same translation and transform
        ' as plEn, so it lands on the drawn curve while its label shows the unscaled energy.
        For iEv As Integer = 0 To nEv - 1
          qEz = da.DatiTraiettorie.Progressive(itr)(iEv)
          qEncor = New G2dPunto(qEz.x, da.DatiTraiettorie(itr)(iEv).EnergiaTr0)
          qEncor = qEncor + vcorrEn
          qEncor = trEn.Trasforma(qEncor)
          EnergiaEz = da.DatiTraiettorie(itr)(iEv).EnergiaTr0
          ' Point on the band's vertical axis at the event's height. The leader line and the label
          ' start from it.
          qEn = New G2dPunto(p13.x, qEncor.y)
          If opz.Tratti Then
            dis.AggiungiSegmento(qEn, qEncor, String.Empty, Drawing.Color.Gray, iStileTratto3)
          End If
          testoEc = opz.UMSistema.TestoMisura(EnergiaEz, UMisGrandezza.Energia, opz.OpzTesto)
          dis.AggiungiTesto(qEn.Traslato(-testoAltezza, 0), testoEc, 0.0, G2d.Allineamento.CentroSinistra, String.Empty, Drawing.Color.Black, iStileTesto1)
        Next iEv
      End If

    End If

    ' Same scheme as the energy band, with the modulus of Velocita0 and the p21..p24 axes.
    If ((opz.TipoGrafico And DatiMoto.Velocita) = DatiMoto.Velocita) Then
      Dim plVel As G2dPolilinea = da.ProgressiveTraiettoria2D(itr, DatiMoto.Velocita, 0.1, 10)
      Dim rVel As G2dRett = plVel.Limiti

      If rVel.Altezza > 0 Then
        dis.AggiungiSegmento(p21, p22, String.Empty, Drawing.Color.Black, iStileTratto0)
        dis.AggiungiSegmento(p23, p24, String.Empty, Drawing.Color.Black, iStileTratto0)
        ' Places the speed curve's lower-left corner one gap inside p21, as with the energy curve.
        Dim vcorrVel As G2dVettore = New G2dVettore(p21.x + testoAltezza - rVel.PMin.x, p21.y + testoAltezza - rVel.PMin.y)
        plVel.Trasla(vcorrVel)
        ' Maps the speed range onto half the trajectory height, like scalayEn.
        Dim scalayVel As Double = 0.5 * rtr.Altezza / rVel.Altezza
        Dim trVel As New G2dTrasf
        trVel.ImpScala(opz.ScalaX, scalayVel, p21.x + testoAltezza, p21.y + testoAltezza)
        plVel.Trasforma(trVel)

        dis.AggiungiPolilinea(plVel, String.Empty, Drawing.Color.Red, iStileTratto0)
        Dim qVcor As G2dPunto
        Dim testoEc As String
        Dim qEz As G2dPunto, VelocitaEz As Double
        For iEv As Integer = 0 To nEv - 1
          qEz = da.DatiTraiettorie.Progressive(itr)(iEv)
          ' Velocita0.Modulo is the speed magnitude at the event, on the same progressive x as the
          ' trajectory.
          qVcor = New G2dPunto(qEz.x, da.DatiTraiettorie(itr)(iEv).Velocita0.Modulo)
          qVcor = qVcor + vcorrVel
          qVcor = trVel.Trasforma(qVcor)
          VelocitaEz = da.DatiTraiettorie(itr)(iEv).Velocita0.Modulo
          Dim qV As New G2dPunto(p23.x, qVcor.y)
          If opz.Tratti Then
            dis.AggiungiSegmento(qV, qVcor, String.Empty, Drawing.Color.Gray, iStileTratto3)
          End If
          testoEc = opz.UMSistema.TestoMisura(VelocitaEz, UMisGrandezza.Velocita, opz.OpzTesto)
          dis.AggiungiTesto(qV.Traslato(-testoAltezza, 0), testoEc, 0.0, G2d.Allineamento.CentroSinistra, String.Empty, Drawing.Color.Black, iStileTesto1)
        Next iEv
      End If
    End If

    ' The frame axes use the widened rtr from above.
    dis.AggiungiSegmento(p1, p2, String.Empty, Drawing.Color.Black, iStileTratto0)
    dis.AggiungiSegmento(p3, p4, String.Empty, Drawing.Color.Black, iStileTratto0)

    ' The centre (p1.x+t, p3.y+t) equals rtr.PMin, so the stretch keeps the lower-left corner in
    ' place. The y factor 1 leaves every height unchanged, so table rows keep their spacing.
    Dim trScray As New G2dTrasf
    trScray.ImpScala(opz.ScalaX, 1, p1.x + testoAltezza, p3.y + testoAltezza)
    pl.Trasforma(trScray)

    Dim q1, q2 As G2dPunto
    ' Starts at 1 because each brown chord joins event iEv-1 to event iEv. Fewer than two events
    ' draw no chord.
    For iEv As Integer = 1 To nEv - 1
      q1 = da.DatiTraiettorie.Progressive(itr)(iEv - 1)
      q2 = da.DatiTraiettorie.Progressive(itr)(iEv)
      dis.AggiungiSegmento(trScray.Trasforma(q1), trScray.Trasforma(q2), String.Empty, Drawing.Color.Brown, iStileTratto1)
    Next iEv
    ' pl was transformed in place above, so the red path matches the stretched chords.
    dis.AggiungiPolilinea(pl, String.Empty, Drawing.Color.Red, iStileTratto0)

    Dim pScr As G2dPunto
    Dim pI As G2dPunto
    Dim pParz As G2dPunto
    Dim testoEv As String
    Dim valore As Double
    ' For each event, a leader line goes left to the frame with the Z label and down to the table.
    ' Below that come five table rows, each 2t tall, or 4t tall when Parziali adds a difference
    ' row.
    For iEv As Integer = 0 To nEv - 1
      pI = da.DatiTraiettorie.Progressive(itr)(iEv)
      pScr = trScray.Trasforma(pI)
      ' pI is reused as the point on the left frame line at the event's height.
      pI = New G2dPunto(rtr.PMin.x - testoAltezza, pScr.y)
      If opz.Tratti Then
        dis.AggiungiSegmento(pI, pScr, String.Empty, Drawing.Color.Gray, iStileTratto3)
      End If

      ' The label shows pScr.y, the event height in drawing coordinates, which trScray leaves
      ' unchanged.
      testoEv = opz.UMSistema.TestoMisura(pScr.y, UMisGrandezza.Lunghezza, opz.OpzTesto)
      dis.AggiungiTesto(pI.Traslato(-testoAltezza, 0), testoEv, 0.0, G2d.Allineamento.CentroSinistra, String.Empty, Drawing.Color.Black, iStileTesto1)

      ' Column x for this event's table entries, one gap below the frame.
      pParz = New G2dPunto(pScr.x, rtr.PMin.y - testoAltezza)
      If opz.Tratti Then
        dis.AggiungiSegmento(pParz, pScr, String.Empty, Drawing.Color.Gray, iStileTratto3)
      End If

      ' Time is measured from the first event, so the first column always reads 0.
      valore = da.DatiTraiettorie(itr)(iEv).Tempo - da.DatiTraiettorie(itr)(0).Tempo
      testoEv = opz.UMSistema.TestoNumero(valore, UMisGrandezza.Tempo, opz.OpzTesto.OpzioniNumero)
      ' pParz walks down in steps of testoAltezza. For example, without Parziali the time value
      ' sits at frame -2t and the separator at -3t, and with Parziali the difference row sits at
      ' -4t and the separator at -5t.
      pParz.y -= testoAltezza
      dis.AggiungiTesto(pParz, testoEv, 0.0, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Black, iStileTesto1)
      ' The row title is written once, two gaps to the left of the first column, in the larger
      ' Testo0 style.
      If iEv = 0 Then
        testoEv = opz.UMSistema.TestoSimbolo(UMisGrandezza.Tempo, opz.OpzTesto.OpzioniSimbolo)
        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
          testoEv = "Time " & testoEv
        Else
          testoEv = "Tempo " & testoEv
        End If
        dis.AggiungiTesto(pParz.Traslato(-2 * testoAltezza, 0), testoEv, 0.0, G2d.Allineamento.CentroSinistra, String.Empty, Drawing.Color.Black, iStileTesto0)
      End If

      pParz.y -= testoAltezza

      ' The difference row is kept empty under the first event, which has no predecessor.
      If opz.Parziali Then
        pParz.y = pParz.y - testoAltezza
        If iEv > 0 Then
          ' Time differences always use the green Testo2 style. The other rows pick their style
          ' from the sign.
          valore = da.DatiTraiettorie(itr)(iEv).Tempo - da.DatiTraiettorie(itr)(iEv - 1).Tempo
          ' Midpoint of the two events in unscaled progressive x. trScray then stretches it like
          ' the columns above.
          Dim x As Double = 0.5 * (da.DatiTraiettorie.Progressive(itr)(iEv).x + da.DatiTraiettorie.Progressive(itr)(iEv - 1).x)
          testoEv = opz.UMSistema.TestoNumero(valore, UMisGrandezza.Tempo, opz.OpzTesto.OpzioniNumero)
          Dim q As G2dPunto = New G2dPunto(x, pParz.y)
          q = trScray.Trasforma(q)
          dis.AggiungiTesto(q, testoEv, 0.0, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Black, iStileTesto2)
        End If
        pParz.y = pParz.y - testoAltezza
      End If

      If iEv = 0 Then
        ' Separator under the time rows, from one gap left of the frame to one gap past its
        ' widened width.
        dis.AggiungiSegmento(pParz.Traslato(-testoAltezza, 0), pParz.Traslato(rtr.Base + testoAltezza, 0), String.Empty, Drawing.Color.DarkGray, iStileTratto2)
      End If

      ' The absolute y of the event point, written as the Z level.
      valore = da.DatiTraiettorie(itr)(iEv).Punto.y
      testoEv = opz.UMSistema.TestoNumero(valore, UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniNumero)
      pParz.y = pParz.y - testoAltezza
      dis.AggiungiTesto(pParz, testoEv, 0.0, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Black, iStileTesto1)
      If iEv = 0 Then
        testoEv = opz.UMSistema.TestoSimbolo(UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniSimbolo)
        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
          testoEv = "Z Level " & testoEv
        Else
          testoEv = "Quota " & testoEv
        End If
        dis.AggiungiTesto(pParz.Traslato(-2 * testoAltezza, 0), testoEv, 0.0, G2d.Allineamento.CentroSinistra, String.Empty, Drawing.Color.Black, iStileTesto0)
      End If
      pParz.y = pParz.y - testoAltezza
      If opz.Parziali Then
        pParz.y = pParz.y - testoAltezza
        If iEv > 0 Then
          valore = da.DatiTraiettorie(itr)(iEv).Punto.y - da.DatiTraiettorie(itr)(iEv - 1).Punto.y
          Dim x As Double = 0.5 * (da.DatiTraiettorie.Progressive(itr)(iEv).x + da.DatiTraiettorie.Progressive(itr)(iEv - 1).x)
          testoEv = opz.UMSistema.TestoNumero(valore, UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniNumero)
          Dim q As G2dPunto = New G2dPunto(x, pParz.y)
          q = trScray.Trasforma(q)
          ' Non-negative differences use green Testo2 and negative ones red Testo3. For example, a
          ' drop of 3 between events is shown in red.
          dis.AggiungiTesto(q, testoEv, 0.0, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Black, If(valore >= 0, iStileTesto2, iStileTesto3))
        End If
        pParz.y = pParz.y - testoAltezza
      End If

      If iEv = 0 Then
        dis.AggiungiSegmento(pParz.Traslato(-testoAltezza, 0), pParz.Traslato(rtr.Base + testoAltezza, 0), String.Empty, Drawing.Color.DarkGray, iStileTratto2)
      End If

      ' Horizontal distance covered since the first event, along the progressive x.
      valore = da.DatiTraiettorie.Progressive(itr)(iEv).x - da.DatiTraiettorie.Progressive(itr)(0).x
      testoEv = opz.UMSistema.TestoNumero(valore, UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniNumero)
      pParz.y = pParz.y - testoAltezza
      dis.AggiungiTesto(pParz, testoEv, 0.0, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Black, iStileTesto1)
      If iEv = 0 Then
        testoEv = opz.UMSistema.TestoSimbolo(UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniSimbolo)
        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
          testoEv = "Distance " & testoEv
        Else
          testoEv = "Distanza " & testoEv
        End If
        dis.AggiungiTesto(pParz.Traslato(-2 * testoAltezza, 0), testoEv, 0.0, G2d.Allineamento.CentroSinistra, String.Empty, Drawing.Color.Black, iStileTesto0)
      End If
      pParz.y = pParz.y - testoAltezza
      If opz.Parziali Then
        pParz.y = pParz.y - testoAltezza
        If iEv > 0 Then
          valore = da.DatiTraiettorie.Progressive(itr)(iEv).x - da.DatiTraiettorie.Progressive(itr)(iEv - 1).x
          Dim x As Double = 0.5 * (da.DatiTraiettorie.Progressive(itr)(iEv).x + da.DatiTraiettorie.Progressive(itr)(iEv - 1).x)
          testoEv = opz.UMSistema.TestoNumero(valore, UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniNumero)
          Dim q As G2dPunto = New G2dPunto(x, pParz.y)
          q = trScray.Trasforma(q)
          dis.AggiungiTesto(q, testoEv, 0.0, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Black, If(valore >= 0, iStileTesto2, iStileTesto3))
        End If
        pParz.y = pParz.y - testoAltezza
      End If

      If iEv = 0 Then
        dis.AggiungiSegmento(pParz.Traslato(-testoAltezza, 0), pParz.Traslato(rtr.Base + testoAltezza, 0), String.Empty, Drawing.Color.DarkGray, iStileTratto2)
      End If

      ' Speed magnitude at the event. Its differences below are between moduli, not vector
      ' differences.
      valore = da.DatiTraiettorie(itr)(iEv).Velocita0.Modulo
      testoEv = opz.UMSistema.TestoNumero(valore, UMisGrandezza.Velocita, opz.OpzTesto.OpzioniNumero)
      pParz.y = pParz.y - testoAltezza
      dis.AggiungiTesto(pParz, testoEv, 0.0, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Black, iStileTesto1)
      If iEv = 0 Then
        testoEv = opz.UMSistema.TestoSimbolo(UMisGrandezza.Velocita, opz.OpzTesto.OpzioniSimbolo)
        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
          testoEv = "Speed " & testoEv
        Else
          testoEv = "Velocità " & testoEv
        End If
        dis.AggiungiTesto(pParz.Traslato(-2 * testoAltezza, 0), testoEv, 0.0, G2d.Allineamento.CentroSinistra, String.Empty, Drawing.Color.Black, iStileTesto0)
      End If
      pParz.y = pParz.y - testoAltezza
      If opz.Parziali Then
        pParz.y = pParz.y - testoAltezza
        If iEv > 0 Then
          valore = da.DatiTraiettorie(itr)(iEv).Velocita0.Modulo - da.DatiTraiettorie(itr)(iEv - 1).Velocita0.Modulo
          Dim x As Double = 0.5 * (da.DatiTraiettorie.Progressive(itr)(iEv).x + da.DatiTraiettorie.Progressive(itr)(iEv - 1).x)
          testoEv = opz.UMSistema.TestoNumero(valore, UMisGrandezza.Velocita, opz.OpzTesto.OpzioniNumero)
          Dim q As G2dPunto = New G2dPunto(x, pParz.y)
          q = trScray.Trasforma(q)
          dis.AggiungiTesto(q, testoEv, 0.0, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Black, If(valore >= 0, iStileTesto2, iStileTesto3))
        End If
        pParz.y = pParz.y - testoAltezza
      End If

      If iEv = 0 Then
        dis.AggiungiSegmento(pParz.Traslato(-testoAltezza, 0), pParz.Traslato(rtr.Base + testoAltezza, 0), String.Empty, Drawing.Color.DarkGray, iStileTratto2)
      End If

      ' EnergiaTr0 at the event, the same value the energy band marks.
      valore = da.DatiTraiettorie(itr)(iEv).EnergiaTr0
      testoEv = opz.UMSistema.TestoNumero(valore, UMisGrandezza.Energia, opz.OpzTesto.OpzioniNumero)
      pParz.y = pParz.y - testoAltezza
      dis.AggiungiTesto(pParz, testoEv, 0.0, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Black, iStileTesto1)
      If iEv = 0 Then
        testoEv = opz.UMSistema.TestoSimbolo(UMisGrandezza.Energia, opz.OpzTesto.OpzioniSimbolo)
        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
          testoEv = "Energy " & testoEv
        Else
          testoEv = "Energia " & testoEv
        End If
        dis.AggiungiTesto(pParz.Traslato(-2 * testoAltezza, 0), testoEv, 0.0, G2d.Allineamento.CentroSinistra, String.Empty, Drawing.Color.Black, iStileTesto0)
      End If
      pParz.y = pParz.y - testoAltezza
      If opz.Parziali Then
        pParz.y = pParz.y - testoAltezza
        If iEv > 0 Then
          valore = da.DatiTraiettorie(itr)(iEv).EnergiaTr0 - da.DatiTraiettorie(itr)(iEv - 1).EnergiaTr0
          Dim x As Double = 0.5 * (da.DatiTraiettorie.Progressive(itr)(iEv).x + da.DatiTraiettorie.Progressive(itr)(iEv - 1).x)
          testoEv = opz.UMSistema.TestoNumero(valore, UMisGrandezza.Energia, opz.OpzTesto.OpzioniNumero)
          Dim q As G2dPunto = New G2dPunto(x, pParz.y)
          q = trScray.Trasforma(q)
          dis.AggiungiTesto(q, testoEv, 0.0, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Black, If(valore >= 0, iStileTesto2, iStileTesto3))
        End If
        pParz.y = pParz.y - testoAltezza
      End If
      ' The closing separator under the energy rows ends the table.
      If iEv = 0 Then
        dis.AggiungiSegmento(pParz.Traslato(-testoAltezza, 0),
                             pParz.Traslato(rtr.Base + testoAltezza, 0),
                             String.Empty, Drawing.Color.DarkGray, iStileTratto2)
      End If
    Next iEv
  End Sub
  ''' <summary>
  ''' Draws two stacked diagrams for section isez: the relative-frequency histogram of the chosen
  ''' statistic, and 1.25 heights below it the characteristic values with a normal distribution
  ''' built from the sample's mean and standard deviation.
  ''' </summary>
  Sub DisegnaGraficoSezione(da As DatiAnalisi, isez As Integer, dis As ICadDisegno, opz As OpzioniSezione)
    Dim nomeCar As String
    ' Ten classes with 1 decimal on x. The y decimals come from the option's number format.
    Dim diagramma As New StatDisegnoCad.OpzioniGrafico With {
      .Origine = opz.Origine,
      .Larghezza = opz.Dimensioni.u,
      .Altezza = opz.Dimensioni.v,
      .NumeroClassi = 10,
      .ColoreDatiCampione = Drawing.Color.Blue,
      .CoefficienteTesti = opz.CoefficienteTesti,
      .CoefficienteLinee = opz.CoefficienteLinee,
      .ColoreGraficoPopolazione = Drawing.Color.Black,
      .ColoreGraficoMedia = Drawing.Color.Violet,
      .Prefisso = opz.Prefisso,
      .NumeroDecimaliX = 1,
      .NumeroDecimaliY = opz.OpzTesto.OpzioniNumero.Decimali
    }
    ' The title uses the 1-based section number and adds the section name in brackets when there
    ' is one.
    nomeCar = da.DatiSezioni(isez).Nome
    If String.IsNullOrEmpty(nomeCar) Then
      nomeCar = String.Format("Sezione {0}", isez + 1)
    Else
      nomeCar = String.Format("Sezione {0} ({1})", isez + 1, nomeCar)
    End If
    If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
      diagramma.TitoloDiagramma = nomeCar & Environment.NewLine & "Height over the slope profile"
    Else
      diagramma.TitoloDiagramma = nomeCar & Environment.NewLine & "Quota sul profilo"
    End If
    diagramma.TitoloAsseX = "h [m]"
    ' Scales the x values shown on the axis. Energy uses 1/1000 and the other cases 1/100.
    diagramma.CoefValoriX = 1 / 100
    Dim Caratteristica As StatIndici = da.DatiSezioni(isez).StatHpr
    Dim max95 As Double = da.DatiSezioni(isez).StatHpr95
    ' Compared with =, so combined flags or Nulla keep the height over the profile (StatHpr with
    ' StatHpr95).
    If opz.TipoGrafico = DatiMoto.Velocita Then
      If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
        diagramma.TitoloDiagramma = nomeCar & Environment.NewLine & "Speed"
      Else
        diagramma.TitoloDiagramma = nomeCar & Environment.NewLine & "Velocità"
      End If
      diagramma.TitoloAsseX = "v [m/s]"
      Caratteristica = da.DatiSezioni(isez).StatVel
      max95 = da.DatiSezioni(isez).StatVel95
      diagramma.CoefValoriX = 1 / 100
    ElseIf opz.TipoGrafico = DatiMoto.Energia Then
      If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
        diagramma.TitoloDiagramma = nomeCar & Environment.NewLine & "Kinetic energy"
      Else
        diagramma.TitoloDiagramma = nomeCar & Environment.NewLine & "Energia cinetica"
      End If
      diagramma.TitoloAsseX = "E [kJ]"
      Caratteristica = da.DatiSezioni(isez).StatEtr
      max95 = da.DatiSezioni(isez).StatEtr95
      diagramma.CoefValoriX = 1 / 1000
    End If
    If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
      diagramma.TitoloAsseY = "Relative frequency [%]"
    Else
      diagramma.TitoloAsseY = "Frequenza relativa [%]"
    End If
    ' Frequencies are fractions, and a factor of 100 writes them as the percentages named in the
    ' axis title.
    diagramma.CoefValoriY = 100
    ' The x axis covers exactly the sample's minimum to maximum.
    diagramma.MinValoriX = Caratteristica.IndiciPosizione.Minimo
    diagramma.MaxValoriX = Caratteristica.IndiciPosizione.Massimo
    StatDisegnoCad.DisegnaFrequenzaRelativa(Caratteristica, dis, diagramma)
    ' Moves the origin down by 1.25 times the height, leaving a quarter-height gap between the two
    ' diagrams.
    diagramma.Origine = diagramma.Origine.Traslato(0, -1.25 * diagramma.Altezza)
    diagramma.ColoreDatiCampione = Drawing.Color.LightBlue

    If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
      diagramma.TitoloAsseY = "Probability density [%]"
    Else
      diagramma.TitoloAsseY = "Densità di probabilità [%]"
    End If
    ' The normal curve uses ScartoQuadraticoMedioN. The mean and the 95% value from the section
    ' data are passed as the marked values.
    Dim meanValue As Double = Caratteristica.IndiciPosizione.MediaAritmetica
    Dim sdevValue As Double = Caratteristica.IndiciVariabilita.ScartoQuadraticoMedioN
    Dim distribuzione95 As New StatDistribuzioneNormale(meanValue, sdevValue)
    StatDisegnoCad.DisegnaValoriCaratteristici(Caratteristica, Nothing, distribuzione95, Nothing, meanValue, max95, dis, diagramma)
  End Sub
  ''' <summary>
  ''' Same two diagrams as DisegnaGraficoSezione, for barrier ibar. The statistics come from
  ''' DatiBarriere indexed by barrier instead of from a section object.
  ''' </summary>
  Sub DisegnaGraficoBarriera(da As DatiAnalisi, ibar As Integer, dis As ICadDisegno, opz As OpzioniBarriera)
    Dim nomeCar As String
    Dim diagramma As New StatDisegnoCad.OpzioniGrafico With {
      .Origine = opz.Origine,
      .Larghezza = opz.Dimensioni.u,
      .Altezza = opz.Dimensioni.v,
      .NumeroClassi = 10,
      .ColoreDatiCampione = Drawing.Color.Blue,
      .CoefficienteTesti = opz.CoefficienteTesti,
      .CoefficienteLinee = opz.CoefficienteLinee,
      .ColoreGraficoPopolazione = Drawing.Color.Black,
      .ColoreGraficoMedia = Drawing.Color.Violet,
      .Prefisso = opz.Prefisso,
      .NumeroDecimaliX = 1,
      .NumeroDecimaliY = opz.OpzTesto.OpzioniNumero.Decimali
    }
    ' An unnamed barrier gets "Barrier n" or "Barriera n" with the 1-based index. A named barrier
    ' keeps its bare name.
    nomeCar = da.OriBarriera(ibar).Nome
    If String.IsNullOrEmpty(nomeCar) Then
      If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
        nomeCar = String.Format("Barrier {0}", ibar + 1)
      Else
        nomeCar = String.Format("Barriera {0}", ibar + 1)
      End If
    End If
    If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
      diagramma.TitoloDiagramma = nomeCar & Environment.NewLine & "Height of impact"
    Else
      diagramma.TitoloDiagramma = nomeCar & Environment.NewLine & "Altezza impatto"
    End If
    diagramma.TitoloAsseX = "h [m]"
    diagramma.CoefValoriX = 1 / 100
    ' The default is the impact height (StatHim). Only an exact Velocita or Energia value switches
    ' to speed or energy.
    Dim Caratteristica As StatIndici = da.DatiBarriere.StatHim(ibar)
    Dim max95 As Double = da.DatiBarriere.StatHim95(ibar)
    If opz.TipoGrafico = DatiMoto.Velocita Then
      If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
        diagramma.TitoloDiagramma = nomeCar & Environment.NewLine & "Speed"
      Else
        diagramma.TitoloDiagramma = nomeCar & Environment.NewLine & "Velocità"
      End If
      diagramma.TitoloAsseX = "v [m/s]"
      Caratteristica = da.DatiBarriere.StatVel(ibar)
      max95 = da.DatiBarriere.StatVel95(ibar)
      diagramma.CoefValoriX = 1 / 100
    ElseIf opz.TipoGrafico = DatiMoto.Energia Then
      If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
        diagramma.TitoloDiagramma = nomeCar & Environment.NewLine & "Kinetic energy"
      Else
        diagramma.TitoloDiagramma = nomeCar & Environment.NewLine & "Energia cinetica"
      End If
      diagramma.TitoloAsseX = "E [kJ]"
      Caratteristica = da.DatiBarriere.StatEtr(ibar)
      max95 = da.DatiBarriere.StatEtr95(ibar)
      diagramma.CoefValoriX = 1 / 1000
    End If
    If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
      diagramma.TitoloAsseY = "Relative frequency [%]"
    Else
      diagramma.TitoloAsseY = "Frequenza relativa [%]"
    End If
    diagramma.CoefValoriY = 100
    diagramma.MinValoriX = Caratteristica.IndiciPosizione.Minimo
    diagramma.MaxValoriX = Caratteristica.IndiciPosizione.Massimo
    StatDisegnoCad.DisegnaFrequenzaRelativa(Caratteristica, dis, diagramma)
    diagramma.Origine = diagramma.Origine.Traslato(0, -1.25 * diagramma.Altezza)
    diagramma.ColoreDatiCampione = Drawing.Color.LightBlue

    If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
      diagramma.TitoloAsseY = "Probability density [%]"
    Else
      diagramma.TitoloAsseY = "Densità di probabilità [%]"
    End If
    Dim meanValue As Double = Caratteristica.IndiciPosizione.MediaAritmetica
    Dim sdevValue As Double = Caratteristica.IndiciVariabilita.ScartoQuadraticoMedioN
    Dim distribuzione95 As New StatDistribuzioneNormale(meanValue, sdevValue)
    StatDisegnoCad.DisegnaValoriCaratteristici(Caratteristica, Nothing, distribuzione95, Nothing, meanValue, max95, dis, diagramma)
  End Sub
  ''' <summary>
  ''' Draws up to three graphs stacked downward (energy, then speed, then height over the profile),
  ''' each with the Min, Max, Mean and 95% series plotted against horizontal distance along the line
  ''' from the first to the last section reached by any trajectory.
  ''' </summary>
  Sub DisegnaGraficoSezioni(da As DatiAnalisi, dis As ICadDisegno, opz As OpzioniSezioni)
    ' iniMoto is the first section with NumTr > 0, and endMoto below is the last one.
    Dim iniMoto As Integer = -1
    For i As Integer = 0 To da.DatiSezioni.NumeroSezioni - 1
      If da.DatiSezioni(i).NumTr > 0 Then
        iniMoto = i
        Exit For
      End If
    Next i
    Dim endMoto As Integer = -1
    For i As Integer = da.DatiSezioni.NumeroSezioni - 1 To 0 Step -1
      If da.DatiSezioni(i).NumTr > 0 Then
        endMoto = i
        Exit For
      End If
    Next i
    ' No section with trajectories leaves the drawing unchanged. Both indices come from the same
    ' test, so they are negative together.
    If iniMoto < 0 Then
      Return
    End If
    If endMoto < 0 Then
      Return
    End If
    ' The z values are zeroed so that the reference line and its length are horizontal.
    Dim pIni As G3dPunto = da.DatiSezioni(iniMoto).Punto
    pIni.z = 0
    Dim pEnd As G3dPunto = da.DatiSezioni(endMoto).Punto
    pEnd.z = 0
    ' vr is first measured for its length and then normalized, so projecting a section point onto
    ' it gives a distance in model units.
    Dim vr As New G3dVettore(pIni, pEnd)
    Dim lunghVr As Double = vr.Modulo
    vr.Versore()
    Dim off0 As Double
    off0 = 0
    Dim off1 As Double = lunghVr
    ' Text size is one eightieth of the reference length. For example, 400 gives 5, times
    ' CoefficienteTesti. The floor keeps it positive when only one section is active and the
    ' length is 0.
    Dim fattScl As Single
    fattScl = CSng((off1 - off0))
    fattScl /= 80
    fattScl *= CSng(opz.CoefficienteTesti)
    fattScl = Math.Max(fattScl, 0.0001F)
    ' Line width is one eight-hundredth of the reference length. For example, 400 gives 0.5, times
    ' CoefficienteLinee, with a floor of 0.00001.
    Dim fattLin As Single
    fattLin = CSng((off1 - off0))
    fattLin /= 800
    fattLin *= CSng(opz.CoefficienteLinee)
    fattLin = Math.Max(fattLin, 0.00001F)
    Dim iStileTratto0 As CadStileTratto
    ' Reuses the style when it already exists. In both cases the properties are overwritten, so
    ' the latest call sets the size.
    If Not dis.Stili.ContieneStileTratto(opz.Prefisso & "_Tratto0") Then
      iStileTratto0 = dis.Stili.AggiungiStileTratto(opz.Prefisso & "_Tratto0", 1.0F, False)
    Else
      iStileTratto0 = dis.Stili.StileTratto(opz.Prefisso & "_Tratto0")
    End If
    iStileTratto0.Tratto.Spessore = 2 * fattLin
    iStileTratto0.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    iStileTratto0.UsaRiempimento = False

    Dim iStileTratto1 As CadStileTratto
    If Not dis.Stili.ContieneStileTratto(opz.Prefisso & "_Tratto1") Then
      iStileTratto1 = dis.Stili.AggiungiStileTratto(opz.Prefisso & "_Tratto1", 1.0F, False)
    Else
      iStileTratto1 = dis.Stili.StileTratto(opz.Prefisso & "_Tratto1")
    End If
    iStileTratto1.Tratto.Spessore = fattLin
    ' Dashes are 5 line widths long with gaps of 2.5 widths, so the pattern scales with the graph.
    iStileTratto1.Tratto.Tratteggio = {5 * fattLin, 2.5F * fattLin}
    iStileTratto1.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    iStileTratto1.UsaRiempimento = False

    Dim iStileTratto2 As CadStileTratto
    If Not dis.Stili.ContieneStileTratto(opz.Prefisso & "_Tratto2") Then
      iStileTratto2 = dis.Stili.AggiungiStileTratto(opz.Prefisso & "_Tratto2", 1.0F, False)
    Else
      iStileTratto2 = dis.Stili.StileTratto(opz.Prefisso & "_Tratto2")
    End If
    iStileTratto2.Tratto.Spessore = fattLin
    iStileTratto2.Tratto.Tratteggio = {5 * fattLin, 2.5F * fattLin}
    iStileTratto2.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    iStileTratto2.UsaRiempimento = False

    Dim iStileTratto3 As CadStileTratto
    If Not dis.Stili.ContieneStileTratto(opz.Prefisso & "_Tratto3") Then
      iStileTratto3 = dis.Stili.AggiungiStileTratto(opz.Prefisso & "_Tratto3", 1.0F, False)
    Else
      iStileTratto3 = dis.Stili.StileTratto(opz.Prefisso & "_Tratto3")
    End If
    iStileTratto3.Tratto.Spessore = fattLin
    iStileTratto3.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    ' Tratto3 is the only line style here with a fill, in solid red.
    iStileTratto3.UsaRiempimento = True
    iStileTratto3.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
    iStileTratto3.Riempimento.Colore = Drawing.Color.Red

    Dim iStileTesto0 As CadStileTesto
    If Not dis.Stili.ContieneStileTesto(opz.Prefisso & "_Testo0") Then
      iStileTesto0 = dis.Stili.AggiungiStileTesto(opz.Prefisso & "_Testo0", 1.0F, "Arial", False)
    Else
      iStileTesto0 = dis.Stili.StileTesto(opz.Prefisso & "_Testo0")
    End If
    ' The three text styles are 1, 2 and 4 times fattScl tall. For example, 5, 10 and 20 for a
    ' reference length of 400.
    iStileTesto0.Testo.Altezza = fattScl
    iStileTesto0.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    iStileTesto0.UsaSfondo = True
    iStileTesto0.UsaBordo = True
    iStileTesto0.TrattoBordo.Spessore = fattLin
    iStileTesto0.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
    iStileTesto0.RiempimentoBordo.Colore = Drawing.Color.Black
    iStileTesto0.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
    iStileTesto0.RiempimentoSfondo.Colore = Drawing.Color.GreenYellow

    Dim iStileTesto1 As CadStileTesto
    If Not dis.Stili.ContieneStileTesto(opz.Prefisso & "_Testo1") Then
      iStileTesto1 = dis.Stili.AggiungiStileTesto(opz.Prefisso & "_Testo1", 1.0F, "Arial", False)
    Else
      iStileTesto1 = dis.Stili.StileTesto(opz.Prefisso & "_Testo1")
    End If
    iStileTesto1.Testo.Altezza = 2 * fattScl
    iStileTesto1.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    iStileTesto1.UsaSfondo = True
    iStileTesto1.UsaBordo = True
    iStileTesto1.TrattoBordo.Spessore = fattLin
    iStileTesto1.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
    iStileTesto1.RiempimentoBordo.Colore = Drawing.Color.Black
    iStileTesto1.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
    iStileTesto1.RiempimentoSfondo.Colore = Drawing.Color.WhiteSmoke

    Dim iStileTesto2 As CadStileTesto
    If Not dis.Stili.ContieneStileTesto(opz.Prefisso & "_Testo2") Then
      iStileTesto2 = dis.Stili.AggiungiStileTesto(opz.Prefisso & "_Testo2", 1.0F, "Arial", False)
    Else
      iStileTesto2 = dis.Stili.StileTesto(opz.Prefisso & "_Testo2")
    End If
    iStileTesto2.Testo.Altezza = 4 * fattScl
    iStileTesto2.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    iStileTesto2.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
    iStileTesto2.RiempimentoTesto.Colore = Drawing.Color.Black

    ' Background hatch with a vertical linear gradient from White to WhiteSmoke.
    Dim iStileRet0 As CadStileRetino
    If Not dis.Stili.ContieneStileRetino(opz.Prefisso & "_Retino0") Then
      iStileRet0 = dis.Stili.AggiungiStileRetino(opz.Prefisso & "_Retino0", False)
    Else
      iStileRet0 = dis.Stili.StileRetino(opz.Prefisso & "_Retino0")
    End If
    iStileRet0.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    iStileRet0.UsaRiempimento = True
    iStileRet0.Riempimento.Tipo = CadDatiTinta.TipoRetino.GradienteLineare
    iStileRet0.Riempimento.GradLinAngolo = 90
    iStileRet0.Riempimento.GradLinColore0 = Drawing.Color.White
    iStileRet0.Riempimento.GradLinColore1 = Drawing.Color.WhiteSmoke

    ' The x axis is as long as the reference line and the y axis is 0.8 of it. For example, 400
    ' gives axes of 400 by 320.
    Dim orizAss As New G2dVettore(off1 - off0, 0)
    Dim vertAss As New G2dVettore(0, 0.8 * (off1 - off0))

    Dim pOrig As New G2dPunto(opz.Traslazione.u, opz.Traslazione.v)

    If (opz.TipoGrafico And DatiMoto.Energia) = DatiMoto.Energia Then
      Dim Xsez As New SDaVetDouble
      Dim MaxEsez As New SDaVetDouble
      Dim MinEsez As New SDaVetDouble
      Dim MedEsez As New SDaVetDouble
      Dim Max95Esez As New SDaVetDouble
      Dim P As G3dPunto
      Dim dX, e As Double
      For i As Integer = 0 To da.DatiSezioni.NumeroSezioni - 1
        P = da.DatiSezioni(i).Punto
        ' Projection onto the horizontal unit vector, converted to display units. Sections before
        ' the first active one give negative distances.
        dX = (P - pIni) * vr
        dX = opz.UMSistema.ValoreUnita(dX, UMisGrandezza.Lunghezza)
        e = 0
        ' A section goes into the series only when both its min and max indices are non-negative,
        ' so all five arrays keep the same length.
        If da.DatiSezioni(i).IndMaxEcin >= 0 AndAlso
           da.DatiSezioni(i).IndMinEcin >= 0 Then
          Xsez.Aggiungi(dX)
          e = da.DatiSezioni(i).MaxEcin
          e = opz.UMSistema.ValoreUnita(e, UMisGrandezza.Energia)
          MaxEsez.Aggiungi(e)
          e = da.DatiSezioni(i).MinEcin
          e = opz.UMSistema.ValoreUnita(e, UMisGrandezza.Energia)
          MinEsez.Aggiungi(e)
          e = da.DatiSezioni(i).StatEtr.IndiciPosizione.MediaAritmetica
          e = opz.UMSistema.ValoreUnita(e, UMisGrandezza.Energia)
          MedEsez.Aggiungi(e)
          e = da.DatiSezioni(i).StatEtr95
          e = opz.UMSistema.ValoreUnita(e, UMisGrandezza.Energia)
          Max95Esez.Aggiungi(e)
        End If
      Next i
      Dim dg As New CadDisegniStandard.DatiGrafico
      ' Four series in fixed order: Min, Max, Mean and 95%. Only the mean's label changes with the
      ' language.
      Dim serie(-1) As CadDisegniStandard.DatiSerie
      Dim punti(-1) As CadDisegniStandard.DatiPallino
      ReDim serie(3)
      If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
        serie(0) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MinEsez.ToArray, opz.ColoreMin, opz.ColoreMin, "Emin", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(1) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MaxEsez.ToArray, opz.ColoreMax, opz.ColoreMax, "Emax", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(2) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MedEsez.ToArray, opz.ColoreMed, opz.ColoreMed, "Eavg", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(3) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, Max95Esez.ToArray, opz.Colore095, opz.Colore095, "E0.95", opz.OpzTesto.OpzioniNumero.Decimali)
      Else
        serie(0) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MinEsez.ToArray, opz.ColoreMin, opz.ColoreMin, "Emin", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(1) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MaxEsez.ToArray, opz.ColoreMax, opz.ColoreMax, "Emax", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(2) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MedEsez.ToArray, opz.ColoreMed, opz.ColoreMed, "Emed", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(3) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, Max95Esez.ToArray, opz.Colore095, opz.Colore095, "E0.95", opz.OpzTesto.OpzioniNumero.Decimali)
      End If
      ' The graph starts at the first retained section's distance, so at least one section must
      ' have passed the test above.
      dg.Origine = New G2dPunto(Xsez.Elemento(0), pOrig.y)
      dg.AsseX = orizAss
      dg.AsseY = vertAss
      dg.NumeroDecimaliX = 1
      dg.ValoriIntermediX = True
      dg.NumeroDecimaliY = opz.OpzTesto.OpzioniNumero.Decimali
      dg.ValoriIntermediY = True
      If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
        ' The title adds "min-max" only when more than one trajectory is active.
        If da.DatiTraiettorie.NumeroTraiettorieAttive > 1 Then
          dg.Titolo = "Translational kinetic energy min-max"
        Else
          dg.Titolo = "Translational kinetic energy"
        End If
      Else
        If da.DatiTraiettorie.NumeroTraiettorieAttive > 1 Then
          dg.Titolo = "Energia cinetica traslazionale min-max"
        Else
          dg.Titolo = "Energia cinetica traslazionale"
        End If
      End If
      dg.TitoloX = "X " & opz.UMSistema.TestoSimbolo(UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniSimbolo)
      dg.TitoloY = "E " & opz.UMSistema.TestoSimbolo(UMisGrandezza.Energia, opz.OpzTesto.OpzioniSimbolo)
      dg.PuntiNotevoli = False
      ' Draws axes, series and labels with the indices of the styles prepared above.
      CadDisegniStandard.DisegnaGrafico(dg, serie, punti, dis,
                                        iStileTratto0.Indice, iStileTesto0.Indice, 1, 1,
                                        iStileTesto2.Indice, iStileTesto1.Indice, iStileTesto1.Indice,
                                        iStileTratto1.Indice, iStileTratto2.Indice, iStileTratto3.Indice, iStileRet0.Indice)
      ' Moves the next graph down by 1.25 times the y axis, which is exactly the reference length.
      ' For example, 400 with a 320-tall axis.
      pOrig -= 1.25 * vertAss
    End If
    ' Same construction as the energy graph, using the speed values MaxVtr, MinVtr, StatVel and
    ' StatVel95.
    If (opz.TipoGrafico And DatiMoto.Velocita) = DatiMoto.Velocita Then
      Dim Xsez As New SDaVetDouble
      Dim MaxVsez As New SDaVetDouble
      Dim MinVsez As New SDaVetDouble
      Dim MedVsez As New SDaVetDouble
      Dim Max95Vsez As New SDaVetDouble
      Dim P As G3dPunto
      Dim dX, v As Double
      For i As Integer = 0 To da.DatiSezioni.NumeroSezioni - 1
        P = da.DatiSezioni(i).Punto
        dX = (P - pIni) * vr
        dX = opz.UMSistema.ValoreUnita(dX, UMisGrandezza.Lunghezza)
        v = 0
        If da.DatiSezioni(i).IndMaxVtr >= 0 AndAlso
           da.DatiSezioni(i).IndMinVtr >= 0 Then
          Xsez.Aggiungi(dX)
          v = da.DatiSezioni(i).MaxVtr
          v = opz.UMSistema.ValoreUnita(v, UMisGrandezza.Velocita)
          MaxVsez.Aggiungi(v)
          v = da.DatiSezioni(i).MinVtr
          v = opz.UMSistema.ValoreUnita(v, UMisGrandezza.Velocita)
          MinVsez.Aggiungi(v)
          v = da.DatiSezioni(i).StatVel.IndiciPosizione.MediaAritmetica
          v = opz.UMSistema.ValoreUnita(v, UMisGrandezza.Velocita)
          MedVsez.Aggiungi(v)
          v = da.DatiSezioni(i).StatVel95
          v = opz.UMSistema.ValoreUnita(v, UMisGrandezza.Velocita)
          Max95Vsez.Aggiungi(v)
        End If
      Next i
      Dim dg As New CadDisegniStandard.DatiGrafico
      Dim serie(-1) As CadDisegniStandard.DatiSerie
      Dim punti(-1) As CadDisegniStandard.DatiPallino
      ReDim serie(3)
      If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
        serie(0) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MinVsez.ToArray, opz.ColoreMin, opz.ColoreMin, "Vmin", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(1) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MaxVsez.ToArray, opz.ColoreMax, opz.ColoreMax, "Vmax", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(2) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MedVsez.ToArray, opz.ColoreMed, opz.ColoreMed, "Vavg", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(3) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, Max95Vsez.ToArray, opz.Colore095, opz.Colore095, "V0.95", opz.OpzTesto.OpzioniNumero.Decimali)
      Else
        serie(0) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MinVsez.ToArray, opz.ColoreMin, opz.ColoreMin, "Vmin", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(1) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MaxVsez.ToArray, opz.ColoreMax, opz.ColoreMax, "Vmax", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(2) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MedVsez.ToArray, opz.ColoreMed, opz.ColoreMed, "Vmed", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(3) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, Max95Vsez.ToArray, opz.Colore095, opz.Colore095, "V0.95", opz.OpzTesto.OpzioniNumero.Decimali)
      End If
      dg.Origine = New G2dPunto(Xsez.Elemento(0), pOrig.y)
      dg.AsseX = orizAss
      dg.AsseY = vertAss
      dg.NumeroDecimaliX = 1
      dg.ValoriIntermediX = True
      dg.NumeroDecimaliY = opz.OpzTesto.OpzioniNumero.Decimali
      dg.ValoriIntermediY = True
      If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
        If da.DatiTraiettorie.NumeroTraiettorieAttive > 1 Then
          dg.Titolo = "Translational speed min-max"
        Else
          dg.Titolo = "Translational speed"
        End If
      Else
        If da.DatiTraiettorie.NumeroTraiettorieAttive > 1 Then
          dg.Titolo = "Velocità traslazionale min-max"
        Else
          dg.Titolo = "Velocità traslazionale"
        End If
      End If
      dg.TitoloX = "X " & opz.UMSistema.TestoSimbolo(UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniSimbolo)
      dg.TitoloY = "V " & opz.UMSistema.TestoSimbolo(UMisGrandezza.Velocita, opz.OpzTesto.OpzioniSimbolo)
      dg.PuntiNotevoli = False
      CadDisegniStandard.DisegnaGrafico(dg, serie, punti, dis,
                                        iStileTratto0.Indice, iStileTesto0.Indice, 1, 1,
                                        iStileTesto2.Indice, iStileTesto1.Indice, iStileTesto1.Indice,
                                        iStileTratto1.Indice, iStileTratto2.Indice, iStileTratto3.Indice, iStileRet0.Indice)
      pOrig -= 1.25 * vertAss
    End If
    ' Same construction for height over the profile. The variable names are shared with the speed
    ' block, but the values here come from the Hpr fields.
    If (opz.TipoGrafico And DatiMoto.Altezza) = DatiMoto.Altezza Then
      Dim Xsez As New SDaVetDouble
      Dim MaxVsez As New SDaVetDouble
      Dim MinVsez As New SDaVetDouble
      Dim MedVsez As New SDaVetDouble
      Dim Max95Vsez As New SDaVetDouble
      Dim P As G3dPunto
      Dim dX, v As Double
      For i As Integer = 0 To da.DatiSezioni.NumeroSezioni - 1
        P = da.DatiSezioni(i).Punto
        dX = (P - pIni) * vr
        dX = opz.UMSistema.ValoreUnita(dX, UMisGrandezza.Lunghezza)
        v = 0
        If da.DatiSezioni(i).IndMaxHpr >= 0 AndAlso
           da.DatiSezioni(i).IndMinHpr >= 0 Then
          Xsez.Aggiungi(dX)
          v = da.DatiSezioni(i).MaxHpr
          v = opz.UMSistema.ValoreUnita(v, UMisGrandezza.Lunghezza)
          MaxVsez.Aggiungi(v)
          v = da.DatiSezioni(i).MinHpr
          v = opz.UMSistema.ValoreUnita(v, UMisGrandezza.Lunghezza)
          MinVsez.Aggiungi(v)
          v = da.DatiSezioni(i).StatHpr.IndiciPosizione.MediaAritmetica
          v = opz.UMSistema.ValoreUnita(v, UMisGrandezza.Lunghezza)
          MedVsez.Aggiungi(v)
          v = da.DatiSezioni(i).StatHpr95
          v = opz.UMSistema.ValoreUnita(v, UMisGrandezza.Lunghezza)
          Max95Vsez.Aggiungi(v)
        End If
      Next i
      Dim dg As New CadDisegniStandard.DatiGrafico
      Dim serie(-1) As CadDisegniStandard.DatiSerie
      Dim punti(-1) As CadDisegniStandard.DatiPallino
      ReDim serie(3)
      If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
        serie(0) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MinVsez.ToArray, opz.ColoreMin, opz.ColoreMin, "Hmin", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(1) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MaxVsez.ToArray, opz.ColoreMax, opz.ColoreMax, "Hmax", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(2) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MedVsez.ToArray, opz.ColoreMed, opz.ColoreMed, "Havg", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(3) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, Max95Vsez.ToArray, opz.Colore095, opz.Colore095, "H0.95", opz.OpzTesto.OpzioniNumero.Decimali)
      Else
        serie(0) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MinVsez.ToArray, opz.ColoreMin, opz.ColoreMin, "Hmin", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(1) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MaxVsez.ToArray, opz.ColoreMax, opz.ColoreMax, "Hmax", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(2) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, MedVsez.ToArray, opz.ColoreMed, opz.ColoreMed, "Hmed", opz.OpzTesto.OpzioniNumero.Decimali)
        serie(3) = New CadDisegniStandard.DatiSerie(Xsez.ToArray, Max95Vsez.ToArray, opz.Colore095, opz.Colore095, "H0.95", opz.OpzTesto.OpzioniNumero.Decimali)
      End If
      dg.Origine = New G2dPunto(Xsez.Elemento(0), pOrig.y)
      dg.AsseX = orizAss
      dg.AsseY = vertAss
      dg.NumeroDecimaliX = 1
      dg.ValoriIntermediX = True
      dg.NumeroDecimaliY = opz.OpzTesto.OpzioniNumero.Decimali
      dg.ValoriIntermediY = True
      If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
        If da.DatiTraiettorie.NumeroTraiettorieAttive > 1 Then
          dg.Titolo = "Height min-max"
        Else
          dg.Titolo = "Height over the slope profile"
        End If
      Else
        If da.DatiTraiettorie.NumeroTraiettorieAttive > 1 Then
          dg.Titolo = "Altezza min-max"
        Else
          dg.Titolo = "Altezza sul profilo"
        End If
      End If
      dg.TitoloX = "X " & opz.UMSistema.TestoSimbolo(UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniSimbolo)
      dg.TitoloY = "h " & opz.UMSistema.TestoSimbolo(UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniSimbolo)
      dg.PuntiNotevoli = False
      CadDisegniStandard.DisegnaGrafico(dg, serie, punti, dis,
                                        iStileTratto0.Indice, iStileTesto0.Indice, 1, 1,
                                        iStileTesto2.Indice, iStileTesto1.Indice, iStileTesto1.Indice,
                                        iStileTratto1.Indice, iStileTratto2.Indice, iStileTratto3.Indice, iStileRet0.Indice)
      pOrig -= 1.25 * vertAss
    End If
  End Sub
  ''' <summary>
  ''' The values are powers of two, but the map and legend routines pick the data with an exact
  ''' Select Case, so only one class at a time draws anything.
  ''' </summary>
  Public Enum ClasseIsolinea As Integer
    Nulla = 0
    Altezza = 2
    Velocita = 4
    Energia = 8
    NumeroMassiTransitati = 16
    NumeroMassiFermi = 32
  End Enum
  ''' <summary>
  ''' Options for DisegnaMappaIsolinee and its legend. Levels are coloured by blending ColoreMin
  ''' towards ColoreMax.
  ''' </summary>
  Public Class OpzioniIsolinee
    Public Property TipoGrafico As ClasseIsolinea = ClasseIsolinea.Nulla
    Public Property UMConvenzioni As UMisConvenzioni = UMisConvenzioni.Predefinito
    Public Property UMSistema As UMisSistema = UMisSistema.Predefinito
    Public Property OpzTesto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    Sub New()
      OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      OpzTesto.OpzioniNumero.CifreSignificative = 4
    End Sub
    Public Property CodiceLingua As String = CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
    Public Property Prefisso As String = "Iso3D"
    Public Property Traslazione As G2dVettore = G2dVettore.Zero
    Public Property CoefficienteTesti As Double = 1
    Public Property CoefficienteLinee As Double = 1
    Public Property ColoreMax As Drawing.Color = Drawing.Color.Yellow
    Public Property ColoreMin As Drawing.Color = Drawing.Color.DarkBlue
  End Class
  ''' <summary>
  ''' Fills the isoline polygons of one quantity, each coloured by where its level falls between the
  ''' minimum and the maximum. It then draws the legend beside lim.
  ''' </summary>
  Public Sub DisegnaMappaIsolinee(ByVal da As DatiAnalisi,
                                  ByVal dis As ICadDisegno, ByVal lim As G2dRett, ByVal opz As OpzioniIsolinee)
    ' OttieniIso gives uniform access to whichever isoline family the Select below chooses.
    Dim OttieniIso As Func(Of Integer, DatiIsolinea)

    ' Text size is the diagonal of lim over 80, and line width is the diagonal over 1000. For
    ' example, a diagonal of 1000 gives 12.5 and 1.0, before the coefficients and floors.
    Dim fattScl As Single
    fattScl = CSng(lim.Diagonale)
    fattScl /= 80
    fattScl *= CSng(opz.CoefficienteTesti)
    fattScl = Math.Max(fattScl, 0.0001F)

    Dim fattLin As Single
    fattLin = CSng(lim.Diagonale)
    fattLin /= 1000
    fattLin *= CSng(opz.CoefficienteLinee)
    fattLin = Math.Max(fattLin, 0.00001F)

    ' The outline style has a black fill, and the hatch style below has none. The polygon colour
    ' passed to AggiungiPoligono is what colours each level.
    Dim iStileTratto0 As CadStileTratto
    If Not dis.Stili.ContieneStileTratto(opz.Prefisso & "_Tratto0") Then
      iStileTratto0 = dis.Stili.AggiungiStileTratto(opz.Prefisso & "_Tratto0", 1.0F, False)
    Else
      iStileTratto0 = dis.Stili.StileTratto(opz.Prefisso & "_Tratto0")
    End If
    iStileTratto0.Tratto.Spessore = fattLin
    iStileTratto0.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    iStileTratto0.UsaRiempimento = True
    iStileTratto0.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
    iStileTratto0.Riempimento.Colore = Drawing.Color.Black

    Dim iStileRetino0 As CadStileRetino
    If Not dis.Stili.ContieneStileRetino(opz.Prefisso & "_Retino0") Then
      iStileRetino0 = dis.Stili.AggiungiStileRetino(opz.Prefisso & "_Retino0", False)
    Else
      iStileRetino0 = dis.Stili.StileRetino(opz.Prefisso & "_Retino0")
    End If
    iStileRetino0.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    iStileRetino0.UsaRiempimento = False

    Dim iStileTesto0 As CadStileTesto
    If Not dis.Stili.ContieneStileTesto(opz.Prefisso & "_Testo0") Then
      iStileTesto0 = dis.Stili.AggiungiStileTesto(opz.Prefisso & "_Testo0", 1.0F, "Arial", False)
    Else
      iStileTesto0 = dis.Stili.StileTesto(opz.Prefisso & "_Testo0")
    End If
    iStileTesto0.Testo.Altezza = fattScl
    iStileTesto0.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    iStileTesto0.UsaSfondo = True
    iStileTesto0.UsaBordo = True
    iStileTesto0.TrattoBordo.Spessore = fattLin
    iStileTesto0.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
    iStileTesto0.RiempimentoBordo.Colore = Drawing.Color.Black
    iStileTesto0.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
    iStileTesto0.RiempimentoSfondo.Colore = Drawing.Color.GreenYellow

    Dim ncur As Integer = 0
    Dim totliv As Double = 0
    Dim minliv As Double = 0
    Dim valcurrele As Double
    Dim colcorr As Drawing.Color
    ' Each case sets the number of levels, the accessor, and the min-max span used for colours.
    Select Case opz.TipoGrafico
      Case ClasseIsolinea.Energia
        ncur = da.DatiTriangoli.NumeroIsoProfiloEcin
        OttieniIso = Function(i) da.DatiTriangoli.IsoProfiloEcin(i)
        minliv = da.DatiTriangoli.ProMinEcin
        totliv = da.DatiTriangoli.ProMaxEcin
      Case ClasseIsolinea.Velocita
        ncur = da.DatiTriangoli.NumeroIsoProfiloVtr
        OttieniIso = Function(i) da.DatiTriangoli.IsoProfiloVtr(i)
        minliv = da.DatiTriangoli.ProMinVtr
        totliv = da.DatiTriangoli.ProMaxVtr
      Case ClasseIsolinea.Altezza
        ncur = da.DatiTriangoli.NumeroIsoProfiloHpr
        OttieniIso = Function(i) da.DatiTriangoli.IsoProfiloHpr(i)
        minliv = da.DatiTriangoli.ProMinHpr
        totliv = da.DatiTriangoli.ProMaxHpr
      Case ClasseIsolinea.NumeroMassiTransitati
        ncur = da.DatiTriangoli.NumeroIsoProfiloNumTr
        OttieniIso = Function(i) da.DatiTriangoli.IsoProfiloNumTr(i)
        minliv = da.DatiTriangoli.ProMinNumTr
        totliv = da.DatiTriangoli.ProMaxNumTr
      Case ClasseIsolinea.NumeroMassiFermi
        ncur = da.DatiTriangoli.NumeroIsoProfiloNumFe
        OttieniIso = Function(i) da.DatiTriangoli.IsoProfiloNumFe(i)
        minliv = da.DatiTriangoli.ProMinNumFe
        totliv = da.DatiTriangoli.ProMaxNumFe
      ' Nulla, or any unlisted or combined value, draws nothing and also skips the legend.
      Case Else
        Return
    End Select
    For i As Integer = 0 To ncur - 1
      valcurrele = OttieniIso(i).Livello
      ' The map colour is relative to the min-max span, as in the legend. A level halfway between
      ' minimum and maximum gets the colour halfway between ColoreMin and ColoreMax.
      valcurrele = (valcurrele - minliv) / (totliv - minliv)
      ' A zero span gives 0/0 = NaN or x/0 = infinity. Such levels are skipped instead of
      ' getting an undefined colour.
      If Double.IsNaN(valcurrele) Then
        Continue For
      End If
      If Double.IsInfinity(valcurrele) Then
        Continue For
      End If
      ' Blends linearly by the relative level. For example, 0.25 gives a colour a quarter of the
      ' way from ColoreMin to ColoreMax.
      colcorr = Col.ColoreMedio(opz.ColoreMin, opz.ColoreMax, CSng(valcurrele))
      Dim polilinee As G3dPolilinea
      For iLinea As Integer = 0 To OttieniIso(i).NumeroLinee - 1
        polilinee = OttieniIso(i)(iLinea)
        ' A polyline with more than two vertices whose ends coincide within 0.000001 is closed.
        ' Its repeated last vertex is dropped, so 5 vertices give a 4-sided polygon.
        If polilinee.NumVertici > 2 AndAlso
            G3d.DistanzaPuntoPunto2(polilinee.Vertice(0), polilinee.Vertice(polilinee.NumVertici - 1)) <= 0.000001 Then
          Dim poligon As New G2dPoligono(polilinee.NumVertici - 1)
          For iVert As Integer = 0 To polilinee.NumVertici - 2
            poligon.Vertice(iVert) = New G2dPunto(polilinee.Vertice(iVert).x, polilinee.Vertice(iVert).y)
          Next iVert
          poligon.Trasla(opz.Traslazione)
          dis.AggiungiPoligono(poligon, String.Empty, colcorr, iStileTratto0.Indice, iStileRetino0.Indice)
        Else
          ' Open polylines keep every vertex. Only x and y are used, so z is discarded.
          Dim poligon As New G2dPoligono(polilinee.NumVertici)
          For iVert As Integer = 0 To polilinee.NumVertici - 1
            poligon.Vertice(iVert) = New G2dPunto(polilinee.Vertice(iVert).x, polilinee.Vertice(iVert).y)
          Next iVert
          poligon.Trasla(opz.Traslazione)
          dis.AggiungiPoligono(poligon, String.Empty, colcorr, iStileTratto0.Indice, iStileRetino0.Indice)
        End If
      Next iLinea
    Next i
    ' The legend reads the same data source again, so it matches the map's levels and colours.
    DisegnaLegendaIsolinee(da, dis, lim, opz)
    Return
  End Sub
#End Region
#Region "Profilo"
  ''' <summary>
  ''' Options for profile drawings. DisegnaLegendaTerreno uses the language, Traslazione,
  ''' CoefficienteTesti and Prefisso.
  ''' </summary>
  Public Class OpzioniProfilo
    Public Property UMConvenzioni As UMisConvenzioni = UMisConvenzioni.Predefinito
    Public Property UMSistema As UMisSistema = UMisSistema.Predefinito
    Public Property OpzTesto As UMis.OpzTesto = UMis.OpzTesto.Predefinito
    Sub New()
      OpzTesto.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative
      OpzTesto.OpzioniNumero.CifreSignificative = 4
    End Sub
    Public Property CodiceLingua As String = CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
    Public Property Prefisso As String = "Ver2D"
    Public Property Traslazione As G2dVettore = G2dVettore.Zero
    Public Property CoefficienteTesti As Double = 1
    Public Property CoefficienteLinee As Double = 1
    Public Property ColoreIsoipse As Drawing.Color = Drawing.Color.Black
    Public Property ColoreNeutro As Drawing.Color = Drawing.Color.FromArgb(255, 34, 84, 238)
    Public Property UsaColoriTerreno As Boolean = False
    Public Property DisegnaDisgaggio As Boolean = False
    Public Property ColoreDisgaggio As Drawing.Color = Drawing.Color.Red
  End Class

#End Region
#Region "Funzioni ausiliarie"
  ''' <summary>
  ''' Plain black label text with no background or border, used for row titles and as the spacing
  ''' unit of DisegnaTraiettoria. The floor of 0.001 keeps the height positive for a flat
  ''' trajectory.
  ''' </summary>
  Private Function CreaStTesto0(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
    Dim alt As Single
    Dim IstileTra As CadStileTesto = Nothing
    If Not dis.Stili.ContieneStileTesto(nomest) Then
      IstileTra = dis.Stili.AggiungiStileTesto(nomest, 1.0F, "Arial", False)
    Else
      IstileTra = dis.Stili.StileTesto(nomest)
    End If
    alt = Math.Max(CSng(opz.AltezzaTesto(r)), 0.001F)
    IstileTra.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    IstileTra.Testo.Altezza = alt
    IstileTra.UsaRiempimentoTesto = True
    IstileTra.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
    IstileTra.RiempimentoTesto.Colore = Drawing.Color.Black
    IstileTra.UsaSfondo = False
    IstileTra.UsaBordo = False
    Return IstileTra.Indice
  End Function
  ''' <summary>
  ''' Same height as Testo0, black on LightCyan with a black border of width 0. Used for the table
  ''' values and axis labels.
  ''' </summary>
  Private Function CreaStTesto1(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
    Dim alt As Single
    Dim IstileTra As CadStileTesto = Nothing
    If Not dis.Stili.ContieneStileTesto(nomest) Then
      IstileTra = dis.Stili.AggiungiStileTesto(nomest, 1.0F, "Arial", False)
    Else
      IstileTra = dis.Stili.StileTesto(nomest)
    End If
    alt = Math.Max(CSng(opz.AltezzaTesto(r)), 0.001F)
    IstileTra.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    IstileTra.Testo.Altezza = alt
    IstileTra.UsaRiempimentoTesto = True
    IstileTra.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
    IstileTra.RiempimentoTesto.Colore = Drawing.Color.Black
    IstileTra.UsaSfondo = True
    IstileTra.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
    IstileTra.RiempimentoSfondo.Colore = Drawing.Color.LightCyan
    IstileTra.UsaBordo = True
    IstileTra.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
    IstileTra.RiempimentoBordo.Colore = Drawing.Color.Black
    IstileTra.TrattoBordo.Spessore = 0
    Return IstileTra.Indice
  End Function
  ''' <summary>
  ''' Three quarters of the label height, green on WhiteSmoke. Used for non-negative differences.
  ''' </summary>
  Private Function CreaStTesto2(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
    Dim alt As Single
    Dim IstileTra As CadStileTesto = Nothing
    If Not dis.Stili.ContieneStileTesto(nomest) Then
      IstileTra = dis.Stili.AggiungiStileTesto(nomest, 1.0F, "Arial", False)
    Else
      IstileTra = dis.Stili.StileTesto(nomest)
    End If
    alt = Math.Max(CSng(0.75 * opz.AltezzaTesto(r)), 0.001F)
    IstileTra.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    IstileTra.Testo.Altezza = alt
    IstileTra.UsaRiempimentoTesto = True
    IstileTra.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
    IstileTra.RiempimentoTesto.Colore = Drawing.Color.Green
    IstileTra.UsaSfondo = True
    IstileTra.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
    IstileTra.RiempimentoSfondo.Colore = Drawing.Color.WhiteSmoke
    IstileTra.UsaBordo = True
    IstileTra.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
    IstileTra.RiempimentoBordo.Colore = Drawing.Color.Black
    IstileTra.TrattoBordo.Spessore = 0
    Return IstileTra.Indice
  End Function
  ''' <summary>
  ''' Same as Testo2 but red. Used for negative differences.
  ''' </summary>
  Private Function CreaStTesto3(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
    Dim alt As Single
    Dim IstileTra As CadStileTesto = Nothing
    If Not dis.Stili.ContieneStileTesto(nomest) Then
      IstileTra = dis.Stili.AggiungiStileTesto(nomest, 1.0F, "Arial", False)
    Else
      IstileTra = dis.Stili.StileTesto(nomest)
    End If
    alt = Math.Max(CSng(0.75 * opz.AltezzaTesto(r)), 0.001F)
    IstileTra.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    IstileTra.Testo.Altezza = alt
    IstileTra.UsaRiempimentoTesto = True
    IstileTra.RiempimentoTesto.Tipo = CadDatiTinta.TipoRetino.Colore
    IstileTra.RiempimentoTesto.Colore = Drawing.Color.Red
    IstileTra.UsaSfondo = True
    IstileTra.RiempimentoSfondo.Tipo = CadDatiTinta.TipoRetino.Colore
    IstileTra.RiempimentoSfondo.Colore = Drawing.Color.WhiteSmoke
    IstileTra.UsaBordo = True
    IstileTra.RiempimentoBordo.Tipo = CadDatiTinta.TipoRetino.Colore
    IstileTra.RiempimentoBordo.Colore = Drawing.Color.Black
    IstileTra.TrattoBordo.Spessore = 0
    Return IstileTra.Indice
  End Function
  ''' <summary>
  ''' Solid line at full SpessoreLinea, for axes and the trajectory itself.
  ''' </summary>
  Private Function CreaStTratto0(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
    Dim alt As Single
    Dim IstileTra As CadStileTratto = Nothing
    If Not dis.Stili.ContieneStileTratto(nomest) Then
      IstileTra = dis.Stili.AggiungiStileTratto(nomest, 1.0F, False)
    Else
      IstileTra = dis.Stili.StileTratto(nomest)
    End If
    alt = Math.Max(CSng(opz.SpessoreLinea(r)), 0.001F)
    IstileTra.Tratto.Spessore = alt
    IstileTra.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    IstileTra.UsaRiempimento = False
    Return IstileTra.Indice
  End Function
  ''' <summary>
  ''' Full width with dashes of 5 widths and gaps of 2.5 widths, for the brown chords between
  ''' events.
  ''' </summary>
  Private Function CreaStTratto1(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
    Dim alt As Single
    Dim IstileTra As CadStileTratto = Nothing
    If Not dis.Stili.ContieneStileTratto(nomest) Then
      IstileTra = dis.Stili.AggiungiStileTratto(nomest, 1.0F, False)
    Else
      IstileTra = dis.Stili.StileTratto(nomest)
    End If
    alt = Math.Max(CSng(opz.SpessoreLinea(r)), 0.001F)
    IstileTra.Tratto.Spessore = alt
    IstileTra.Tratto.Tratteggio = New Single() {5 * alt, 2.5F * alt}
    IstileTra.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    IstileTra.UsaRiempimento = False
    Return IstileTra.Indice
  End Function
  ''' <summary>
  ''' Solid line at half the width, for the separators between table rows.
  ''' </summary>
  Private Function CreaStTratto2(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
    Dim alt As Single
    Dim IstileTra As CadStileTratto = Nothing
    If Not dis.Stili.ContieneStileTratto(nomest) Then
      IstileTra = dis.Stili.AggiungiStileTratto(nomest, 1.0F, False)
    Else
      IstileTra = dis.Stili.StileTratto(nomest)
    End If
    alt = Math.Max(CSng(0.5 * opz.SpessoreLinea(r)), 0.001F)
    IstileTra.Tratto.Spessore = alt
    IstileTra.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    Return IstileTra.Indice
  End Function
  ''' <summary>
  ''' Half width and dashed, for the grey leader lines. Its dashes scale with the halved width.
  ''' </summary>
  Private Function CreaStTratto3(dis As ICadDisegno, nomest As String, opz As OpzioniTraiettoria, r As G2dRett) As Integer
    Dim alt As Single
    Dim IstileTra As CadStileTratto = Nothing
    If Not dis.Stili.ContieneStileTratto(nomest) Then
      IstileTra = dis.Stili.AggiungiStileTratto(nomest, 1.0F, False)
    Else
      IstileTra = dis.Stili.StileTratto(nomest)
    End If
    alt = Math.Max(CSng(0.5 * opz.SpessoreLinea(r)), 0.001F)
    IstileTra.Tratto.Spessore = alt
    IstileTra.Tratto.Tratteggio = New Single() {5 * alt, 2.5F * alt}
    IstileTra.DimensioniStile = Cad.DimensioniStile.DimensioniFoglio
    IstileTra.UsaRiempimento = False
    Return IstileTra.Indice
  End Function
#End Region
#Region "Legende"
  ''' <summary>
  ''' Builds a column of coloured boxes: "Min", one box per isoline level, and "Max". It places the
  ''' column just right of lim's top-right corner, shifted by the same Traslazione as the map.
  ''' </summary>
  Private Sub DisegnaLegendaIsolinee(da As DatiAnalisi, ByVal dis As ICadDisegno, ByVal lim As G2dRett, ByVal opz As OpzioniIsolinee)
    Dim leg As CadDisegniStandard.DatiLegenda
    Dim ncur As Integer = 0
    Dim minliv As Double = 0
    Dim totliv As Double = 0
    Dim unilegenda As String
    Dim OttieniIso As Func(Of Integer, DatiIsolinea)
    Select Case opz.TipoGrafico
      Case ClasseIsolinea.Energia
        ncur = da.DatiTriangoli.NumeroIsoProfiloEcin
        OttieniIso = Function(i) da.DatiTriangoli.IsoProfiloEcin(i)
        minliv = da.DatiTriangoli.ProMinEcin
        totliv = da.DatiTriangoli.ProMaxEcin
        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
          unilegenda = "Translational Energy " & opz.UMSistema.TestoSimbolo(UMisGrandezza.Energia, opz.OpzTesto.OpzioniSimbolo)
        Else
          unilegenda = "Energia Traslazionale " & opz.UMSistema.TestoSimbolo(UMisGrandezza.Energia, opz.OpzTesto.OpzioniSimbolo)
        End If
      Case ClasseIsolinea.Velocita
        ncur = da.DatiTriangoli.NumeroIsoProfiloVtr
        OttieniIso = Function(i) da.DatiTriangoli.IsoProfiloVtr(i)
        minliv = da.DatiTriangoli.ProMinVtr
        totliv = da.DatiTriangoli.ProMaxVtr
        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
          unilegenda = "Speed " & opz.UMSistema.TestoSimbolo(UMisGrandezza.Velocita, opz.OpzTesto.OpzioniSimbolo)
        Else
          unilegenda = "Velocità " & opz.UMSistema.TestoSimbolo(UMisGrandezza.Velocita, opz.OpzTesto.OpzioniSimbolo)
        End If
      Case ClasseIsolinea.Altezza
        ncur = da.DatiTriangoli.NumeroIsoProfiloHpr
        OttieniIso = Function(i) da.DatiTriangoli.IsoProfiloHpr(i)
        minliv = da.DatiTriangoli.ProMinHpr
        totliv = da.DatiTriangoli.ProMaxHpr
        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
          unilegenda = "Height over slope profile " & opz.UMSistema.TestoSimbolo(UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniSimbolo)
        Else
          unilegenda = "Altezza su profilo " & opz.UMSistema.TestoSimbolo(UMisGrandezza.Lunghezza, opz.OpzTesto.OpzioniSimbolo)
        End If
      Case ClasseIsolinea.NumeroMassiTransitati
        ncur = da.DatiTriangoli.NumeroIsoProfiloNumTr
        OttieniIso = Function(i) da.DatiTriangoli.IsoProfiloNumTr(i)
        minliv = da.DatiTriangoli.ProMinNumTr
        totliv = da.DatiTriangoli.ProMaxNumTr
        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
          unilegenda = "n° of transited blocks"
        Else
          unilegenda = "n° massi transitati"
        End If
      Case ClasseIsolinea.NumeroMassiFermi
        ncur = da.DatiTriangoli.NumeroIsoProfiloNumFe
        OttieniIso = Function(i) da.DatiTriangoli.IsoProfiloNumFe(i)
        minliv = da.DatiTriangoli.ProMinNumFe
        totliv = da.DatiTriangoli.ProMaxNumFe
        If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
          unilegenda = "n° of stopped blocks"
        Else
          unilegenda = "n° massi fermi"
        End If
      Case Else
        Return
    End Select
    ' The box size divides 40% of lim's height among the levels plus one. For example, a height of
    ' 500 with 9 levels gives 20, times CoefficienteTesti.
    Dim dimcar As Double = 0.4 * lim.Altezza / (ncur + 1)
    dimcar *= opz.CoefficienteTesti
    dimcar = Math.Max(dimcar, 0.0001)
    leg = New CadDisegniStandard.DatiLegenda(G2dPunto.Zero, unilegenda, dimcar, Drawing.Color.White)
    ' The array bound is ncur+1, so there are ncur+2 boxes. With no levels only Min and Max
    ' remain.
    Dim riquadri(ncur + 1) As CadDisegniStandard.DatiRiquadroLegenda
    Dim valrel As Double
    Dim colcorr As Drawing.Color
    Dim unatestosegno, unatesto As String
    ' The Min box has ColoreMin, which is the colour of a level equal to the minimum.
    riquadri(0) = New CadDisegniStandard.DatiRiquadroLegenda(String.Format("Min: {0}", DisegnaLegendaIsolineeTesto(opz.TipoGrafico, opz.UMSistema, opz.OpzTesto, minliv)), opz.ColoreMin)
    For i As Integer = 1 To ncur
      ' Box i shows level i-1 with the same relative blend as the map, so the legend colours match
      ' the polygons.
      valrel = (OttieniIso(i - 1).Livello - minliv) / (totliv - minliv)
      colcorr = Col.ColoreMedio(opz.ColoreMin, opz.ColoreMax, CSng(valrel))
      unatestosegno = ">"
      ' Levels above zero get the "greater than or equal" sign U+2265. Zero or negative levels get
      ' ">".
      If OttieniIso(i - 1).Livello > 0 Then
        unatestosegno = Char.ConvertFromUtf32(&H2265)
      End If
      unatesto = String.Format("{0} {1}", unatestosegno, DisegnaLegendaIsolineeTesto(opz.TipoGrafico, opz.UMSistema, opz.OpzTesto, OttieniIso(i - 1).Livello))
      riquadri(i) = New CadDisegniStandard.DatiRiquadroLegenda(unatesto, colcorr)
    Next i
    riquadri(ncur + 1) = New CadDisegniStandard.DatiRiquadroLegenda(String.Format("Max: {0}", DisegnaLegendaIsolineeTesto(opz.TipoGrafico, opz.UMSistema, opz.OpzTesto, totliv)), opz.ColoreMax)
    Dim rettleg As G2dRett = leg.Limiti(riquadri)
    ' The legend's origin is half a box to the right of lim's top-right corner and lowered by the
    ' legend's own height.
    Dim pleg As G2dPunto = lim.PMax
    pleg.Somma(opz.Traslazione)
    pleg.Somma(0.5 * dimcar, -rettleg.Altezza)
    leg.Origine = pleg
    CadDisegniStandard.DisegnaLegenda(leg, riquadri, dis, opz.Prefisso & "Legenda")
  End Sub
  ''' <summary>
  ''' Formats a level in the unit system for measured quantities. Block counts are written as whole
  ''' numbers, and an unlisted class gives an empty string.
  ''' </summary>
  Private Function DisegnaLegendaIsolineeTesto(tmc As ClasseIsolinea, umsis As UMisSistema, opzt As UMis.OpzTesto, ByVal v As Double) As String
    Dim t As String = String.Empty
    Select Case tmc
      Case ClasseIsolinea.Velocita
        t = umsis.TestoNumero(v, UMisGrandezza.Velocita, opzt.OpzioniNumero)
      Case ClasseIsolinea.Energia
        t = umsis.TestoNumero(v, UMisGrandezza.Energia, opzt.OpzioniNumero)
      Case ClasseIsolinea.Altezza
        t = umsis.TestoNumero(v, UMisGrandezza.Lunghezza, opzt.OpzioniNumero)
      Case ClasseIsolinea.NumeroMassiTransitati
        ' Convert.ToInt32 rounds half to even, so 2.5 shows as 2 and 3.5 as 4.
        t = String.Format("{0}", Convert.ToInt32(v))
      Case ClasseIsolinea.NumeroMassiFermi
        t = String.Format("{0}", Convert.ToInt32(v))
    End Select
    Return t
  End Function
  ''' <summary>
  ''' Legend of terrain types. With da Nothing it lists every terrain. Otherwise it lists only those
  ''' with DatiGeometria(i) &gt; 0, and it places the column just left of lim's top-left corner.
  ''' </summary>
  Private Sub DisegnaLegendaTerreno(ter As IList(Of GeoCadutaMassi2D.DatiTerreno), da As DatiAnalisi,
                                    ByVal dis As ICadDisegno, ByVal lim As G2dRett, ByVal opz As OpzioniProfilo)
    Dim leg As CadDisegniStandard.DatiLegenda
    Dim ncur As Integer = 0
    Dim unilegenda As String = String.Empty
    If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
      unilegenda = "Terrain types"
    Else
      unilegenda = "Tipi di terreno"
    End If
    ' The first pass only counts the visible terrains so the array and the box size can be fixed.
    ' The second pass fills it in the same order.
    For i As Integer = 0 To ter.Count - 1
      If da Is Nothing _
        OrElse da.DatiGeometria(i) > 0 Then ncur += 1
    Next i
    Dim dimcar As Double = 0.4 * lim.Altezza / (ncur + 1)
    dimcar *= opz.CoefficienteTesti
    dimcar = Math.Max(dimcar, 0.0001)
    leg = New CadDisegniStandard.DatiLegenda(G2dPunto.Zero, unilegenda, dimcar, Drawing.Color.White)
    ' Sized exactly ncur. With no visible terrain this is an empty array.
    Dim riquadri(ncur - 1) As CadDisegniStandard.DatiRiquadroLegenda
    Dim colcorr As Drawing.Color
    Dim unitesto As String
    Dim iRiquadro As Integer = 0
    For i As Integer = 0 To ter.Count - 1
      If da Is Nothing _
        OrElse da.DatiGeometria(i) > 0 Then
        ' The stored colour is an ARGB integer. An unnamed terrain is labelled with its index in
        ' ter plus one, not with its position in the legend.
        colcorr = Drawing.Color.FromArgb(ter(i).Colore)
        unitesto = ter(i).Nome
        If String.IsNullOrEmpty(unitesto) Then
          If String.Compare(opz.CodiceLingua, "en", True) = 0 Then
            unitesto = String.Format("Terrain {0}", i + 1)
          Else
            unitesto = String.Format("Terreno {0}", i + 1)
          End If
        End If
        riquadri(iRiquadro) = New CadDisegniStandard.DatiRiquadroLegenda(unitesto, colcorr)
        iRiquadro += 1
      End If
    Next i
    Dim rettleg As G2dRett = leg.Limiti(riquadri)
    ' The origin is half a box plus the legend's width left of lim's top-left corner, lowered by
    ' the legend's height.
    Dim pleg As New G2dPunto(lim.MinX, lim.MaxY)
    pleg.Somma(opz.Traslazione)
    pleg.Somma(-0.5 * dimcar - rettleg.Base, -rettleg.Altezza)
    leg.Origine = pleg
    CadDisegniStandard.DisegnaLegenda(leg, riquadri, dis, opz.Prefisso & "Legenda")
  End Sub
#End Region
End Module
