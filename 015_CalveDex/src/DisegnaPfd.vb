Imports MideVan

Imports p_calsez


''' <summary>
''' Classe che permette di disegnare tutta la sezione
''' </summary>
Public Class DisegnaPfd

#Region "Definizione delle costanti e dei tipi ausiliari"

  'definizione delle opzioni per materiale
  Public Class OpzioniMateriale

    Private m_dc As Boolean
    Private m_cc As Drawing.Color
    Private m_df As Boolean
    Private m_cf As Drawing.Color

    ''' <summary>
    ''' By default outlines are drawn in black and bars in red.
    ''' </summary>
    Public Sub New()
      Me.New(True, Drawing.Color.Black, True, Drawing.Color.Red)
    End Sub

    Public Sub New(dc As Boolean, cc As Drawing.Color, df As Boolean, cf As Drawing.Color)
      m_dc = dc
      m_cc = cc
      m_df = df
      m_cf = cf
    End Sub

    Public Property DisegnaContorni() As Boolean
      Get
        Return m_dc
      End Get
      Set(value As Boolean)
        m_dc = value
      End Set
    End Property

    Public Property ColoreContorni() As Drawing.Color
      Get
        Return m_cc
      End Get
      Set(value As Drawing.Color)
        m_cc = value
      End Set
    End Property

    Public Property DisegnaFerri() As Boolean
      Get
        Return m_df
      End Get
      Set(value As Boolean)
        m_df = value
      End Set
    End Property

    Public Property ColoreFerri() As Drawing.Color
      Get
        Return m_cf
      End Get
      Set(value As Drawing.Color)
        m_cf = value
      End Set
    End Property

  End Class

  'costante per il confronto delle tensioni con 0
  Private Const TENS_NULLA As Double = 1.0E-02

  'costanti utili per la determinazione dello stile dei vari tratti
  Private Const coe_sptrco As Single = 2.0E-03 'coeff. spessore retino contorno
  Private Const coe_sptrfo As Single = 2.0E-03 'coeff. spessore retino foro
  Private Const coe_sptrfe As Single = 2.0E-03 'coeff. spessore retino ferro

  Private Const coe_sptrdg As Single = 2.0E-03 'coeff. spessore tratto diagramma
  Private Const coe_sptriv As Single = 4.0E-03 'coeff. spessore tratto indicazioni varie
  Private Const coe_diiv As Single = 1.0E-02 'coeff. dimens indicazioni varie
  Private Const coe_sptrpc As Single = 1.0E-03 'coeff. spessore tratto punti cardine
  Private Const coe_sptrac As Single = 1.0E-03 'coeff. spessore tratto assi di collegamento
  Private Const coe_lutrac As Single = 2.0E-02 'coeff. lunghezza tratti assi di collegamento
  Private Const coe_diadis As Single = 5.0E-02 'coeff. distanza fra i diagrammi
  Private Const coe_dialar As Single = 2.5E-01 'coeff. larghezza diagrammi
  Private Const coe_diadp0 As Single = 1.0E-04 'coeff. distanza iniziale punti diagramma
  Private Const coe_diadp1 As Single = 1.0E-02 'coeff. distanza punti diagramma
  Private Const coe_labafe As Single = 5.0E-03 'coeff. lunghezza barra di riferimento ferri
  Private Const coe_altedg As Single = 2.0E-02 'coeff. altezza testo diagramma
  Private Const coe_alteit As Single = 2.0E-02 'coeff. altezza testo indicazioni varie
  ''' <summary>
  ''' Options are keyed by the material name prefix before any underscore.
  ''' </summary>
  Private m_opzmat As New Dictionary(Of String, OpzioniMateriale)

#End Region 'Definizione delle costanti e dei tipi ausiliari

#Region "Variabili private"

  'variabili di calcolo canoniche
  Private m_ingo As Single = 0.0! 'ingombro della sezione
  Private m_pmed As G2dPunto = G2dPunto.Zero 'punto medio della sezione
  Private m_sttrco As CadStileTratto = Nothing 'stile tratto contorni
  Private m_strepi As CadStileRetino = Nothing 'stile retino contorni pieni
  Private m_strevu As CadStileRetino = Nothing 'stile retino contorni vuoti
  Private m_sttrfo As CadStileTratto = Nothing 'stile tratto fori
  Private m_strefo As CadStileRetino = Nothing 'stile retino fori
  Private m_sttrfe As CadStileTratto = Nothing 'stile tratto ferri
  Private m_strefe As CadStileRetino = Nothing 'stile retino ferri
  Private m_sttrdg As CadStileTratto = Nothing 'stile tratto diagramma
  Private m_stredgde As CadStileRetino = Nothing 'stile retino diagramma deformazione
  Private m_stredgte As CadStileRetino = Nothing 'stile retino diagramma tensione
  Private m_stredgfe As CadStileRetino = Nothing 'stile retino diagramma ferri
  Private m_sttedg As CadStileTesto = Nothing 'stile testo diagramma
  Private m_sttriv As CadStileTratto = Nothing 'stile tratto indicazioni varie
  Private m_sttrpc As CadStileTratto = Nothing 'stile tratto punti cardine
  Private m_sttrac As CadStileTratto = Nothing 'stile tratto assi di collegamento
  Private m_pol() As G2dPoligono = New G2dPoligono() {} 'parametri poligoni contorno
  Private m_dan As EstPCalSez.DatiAsseNeutro = New EstPCalSez.DatiAsseNeutro
  Private m_diadis As Double = 0.0 'distanza fra i diagrammi
  Private m_dialar As Double = 0.0 'larghezza diagrammi
  ''' <summary>
  ''' Pairs hold the lower and upper ends of a link line. In the six-point arrays, 0/1 is the left
  ''' edge, 4/5 the right edge and 2/3 the zero line.
  ''' </summary>
  Private m_pc0(1) As G2dPunto 'punti di collegamento
  Private m_pc1(1) As G2dPunto
  Private m_pc2(1) As G2dPunto
  Private m_pc3(5) As G2dPunto
  Private m_pc4(5) As G2dPunto
  Private m_pc5(5) As G2dPunto
  Private m_pan(1) As G2dPunto 'punti per individuare l'asse neutro

  'variabili per il diagramma di deformazione
  Private m_tesdef0 As String = String.Empty 'testo def. liv. inf.
  Private m_tesdef1 As String = String.Empty 'testo def. liv. sup.
  Private m_sdef As Double = 0.0 'scala grafica diagramma deformazione
  Private m_pold As G2dPoligono = Nothing 'linea spezzata che individua deformazione
  Private m_ip As G2dInsPunti = Nothing 'insieme di punti d'intersezione

  'variabili per il diagramma di tensione
  Private m_diadp0 As Double = 0.0 'distanza iniziale fra i punti del digramma
  Private m_diadp1 As Double = 0.0 'distanza fra i punti del diagramma
  Private m_pten As G2dInsPunti = Nothing 'l'insieme dei punti per la tensione
  Private m_tensmin As Double = 0.0 'tens. min nei punti del diagramma
  Private m_tensmax As Double = 0.0 'tens. max nei punti del diagramma
  Private m_tens() As Double = New Double() {} 'tensione calcolata vertici diagramma
  Private m_testen0 As String = String.Empty 'testo iniziale per tens.
  Private m_testen1 As String = String.Empty 'testo in tens. = 0
  Private m_testen2 As String = String.Empty 'testo finale per tens.
  Private m_sten As Double = 0.0 'scala grafica diagramma tensione
  Private m_polt As G2dPoligono = Nothing 'linea spezzata diag. tens.

  'variabili per il diagramma ferri
  Private m_fermin As Double = 0.0 'tens. min diag. ferri
  Private m_fermax As Double = 0.0 'tens. max diag. ferri
  Private m_tesfer0 As String = String.Empty 'testo iniziale per ferri
  Private m_tesfer1 As String = String.Empty 'testo in ferri = 0
  Private m_tesfer2 As String = String.Empty 'testo finale per ferri
  Private m_sfer As Double = 0.0 'scala grafica diagramma ferri
  Private m_tfer() As Double = New Double() {} 'tensione calcolata lungo il diag. ferri
  Private m_punf() As G2dPunto = New G2dPunto() {} 'punti di applicazione fori

#End Region 'Variabili private

  Public Sub New()
  End Sub

#Region "Proprieta' e metodi pubblici"

  'opzioni di disegno per materiale (indicizzate per desmat)
  Default Public Property OpzMat(desmat As String) As OpzioniMateriale
    Get
      ' A missing key returns Nothing, and callers treat that as "use the defaults".
      Try
        Return m_opzmat(desmat)
      Catch ex As Exception

      End Try
      Return Nothing
    End Get
    Set(value As OpzioniMateriale)
      ' The setter replaces existing options or adds them for a new material.
      Try
        m_opzmat(desmat) = value
      Catch ex As Exception
        Try
          m_opzmat.add(desmat, value)
        Catch exx As Exception

        End Try 'qui non dovrei mai arrivare...
      End Try
    End Set
  End Property

  ''' <summary>
  ''' This returns False when the material already has options, leaving them unchanged.
  ''' </summary>
  Public Function OpzMatAggiungi(desmat As String, opzmat As OpzioniMateriale) As Boolean
    Try
      m_opzmat.Add(desmat, opzmat)
      Return True
    Catch ex As Exception

    End Try
    Return False
  End Function

  Public Function OpzMatAggiungi(desmat As String, dc As Boolean, cc As Drawing.Color, df As Boolean, cf As Drawing.Color) As Boolean
    Return OpzMatAggiungi(desmat, New OpzioniMateriale(dc, cc, df, cf))
  End Function

  ''' <summary>
  ''' This returns False when the material had no options.
  ''' </summary>
  Public Function OpzMatRimuovi(desmat As String) As Boolean
    Try
      Return m_opzmat.Remove(desmat)
    Catch ex As Exception

    End Try
    Return False
  End Function

  Public Sub OpzMatSvuota()
    m_opzmat.Clear()
  End Sub
  ''' <summary>
  '''   preparazione dati per i disegni fatti coi punteggiatori
  ''' </summary>
  Public Sub PreparaPfdEC2(pfd As pfd_classePrincipale.PfdEc2, dis As ICadDisegno, pdt As G2dPunto, ByRef caviridotti As Boolean)
    'in ingresso il punto pdt è il punto dove la sezione viene tagliata dalla trave: da lì parte
    'la prima delle 6 coppie di punti di collegamento (m_pc1[0], m_pc1[1])

    'calcola l'ingombro della sezione
    CalcolaIngombro(pfd)
    'prepara gli stili necessari
    PreparaStili(dis)
    'prepara la geometria dei vari componenti
    PreparaGeometria(pfd, pdt, caviridotti)

  End Sub

  ''' <summary>
  '''   disegno dei dati preparati da PreparaPfdEC2
  ''' </summary>
  ''' <remarks>
  '''   Draws the section (contours, holes, bars), the neutral axis, the connection axes and, to its
  '''   right, the strain, stress and bar-stress diagrams. The stress polygon is kept in m_polt and
  '''   the bar points in m_punf (two per bar: on the zero line and at the value), which InfoPunto
  '''   reads through the "pfd_tipo" tags.
  ''' </remarks>
  Public Sub DisegnaPfdEC2(pfd As pfd_classePrincipale.PfdEc2, dis As ICadDisegno)
    Dim van As G2dVettore = m_dan.VersoreAsseNeutro
    Dim vno As G2dVettore = m_dan.VersoreNormale
    Dim ang As Double = m_dan.AngoloAsseNeutroRad
    Dim q As G2dPunto

    'contorni e fori
    For i As Integer = 0 To m_pol.Length - 1
      If m_pol(i).Antiorario Then
        dis.AggiungiPoligono(m_pol(i), String.Empty, ColoreContorno(pfd, i), m_sttrfo.Indice, m_strefo.Indice)
      ElseIf UsaContorno(pfd, i) Then
        dis.AggiungiPoligono(m_pol(i), String.Empty, ColoreContorno(pfd, i), m_sttrco.Indice, m_strepi.Indice)
      Else
        dis.AggiungiPoligono(m_pol(i), String.Empty, ColoreContorno(pfd, i), m_sttrco.Indice, m_strevu.Indice)
      End If
    Next

    'ferri: cerchi di area pari a quella del ferro
    For i As Integer = 0 To pfd.nrofer_ec2 - 1
      If UsaFerro(pfd, i) Then
        dis.AggiungiCerchio(New G2dPunto(pfd.zfer_ec2(i), pfd.yfer_ec2(i)), Math.Sqrt(4.0 * pfd.afer_ec2(i) / Math.PI), String.Empty, ColoreFerro(pfd, i), m_sttrfe.Indice, m_strefe.Indice)
      End If
    Next

    ' Nothing else is drawn when the neutral axis could not be worked out.
    ' PreparaGeometria stops at the same test, leaving the diagram data unset.
    If Not m_dan.Calcola(pfd) Then Exit Sub

    'assi di collegamento: livelli inferiore e superiore e linea di taglio
    dis.AggiungiSegmento(m_pc0(0), m_pc5(4), String.Empty, Drawing.Color.Gray, m_sttrac.Indice)
    dis.AggiungiSegmento(m_pc0(1), m_pc5(5), String.Empty, Drawing.Color.Gray, m_sttrac.Indice)
    dis.AggiungiSegmento(m_pc1(0), m_pc1(1), String.Empty, Drawing.Color.Gray, m_sttrac.Indice)

    'asse neutro, solo quando taglia la sezione
    If m_dan.StatoDefoSezione = Sdc.StatoDefoSezione.Indefinito Then
      dis.AggiungiSegmento(m_pan(0), m_pan(1), String.Empty, Drawing.Color.Red, m_sttriv.Indice)
    End If

    'punti cardine: bordi e linee dello zero dei tre diagrammi
    For Each pc As G2dPunto() In New G2dPunto()() {m_pc3, m_pc4, m_pc5}
      dis.AggiungiSegmento(pc(0), pc(1), String.Empty, Drawing.Color.Gray, m_sttrpc.Indice)
      dis.AggiungiSegmento(pc(4), pc(5), String.Empty, Drawing.Color.Gray, m_sttrpc.Indice)
      dis.AggiungiSegmento(pc(2), pc(3), String.Empty, Drawing.Color.Black, m_sttrdg.Indice)
    Next

    'diagramma deformazioni
    Dim pold As New G2dPoligono(4)
    pold.Vertice(0) = m_pc3(2)
    pold.Vertice(1) = m_pc3(2) + van * (m_dan.DefoInf * m_sdef)
    pold.Vertice(2) = m_pc3(3) + van * (m_dan.DefoSup * m_sdef)
    pold.Vertice(3) = m_pc3(3)
    m_pold = pold
    dis.AggiungiPoligono(pold, String.Empty, Drawing.Color.Green, m_sttrdg.Indice, m_stredgde.Indice)
    DisegnaTesto(dis, pold.Vertice(1) - vno * m_sttedg.Testo.Altezza, m_tesdef0, ang)
    DisegnaTesto(dis, pold.Vertice(2) + vno * m_sttedg.Testo.Altezza, m_tesdef1, ang)

    'diagramma tensioni lungo la linea di taglio
    m_polt = New G2dPoligono()
    G2d.ProiettaPuntoSuRetta(m_pc4(2), vno, m_pc1(0), q)
    m_polt.Aggiungi(q)
    For i As Integer = 0 To m_pten.Numero - 1
      G2d.ProiettaPuntoSuRetta(m_pc4(2), vno, m_pten.Punto(i), q)
      m_polt.Aggiungi(q + van * (m_tens(i) * m_sten))
    Next
    G2d.ProiettaPuntoSuRetta(m_pc4(2), vno, m_pc1(1), q)
    m_polt.Aggiungi(q)
    dis.AggiungiPoligono(m_polt, "|pfd_tipo=dgtens|", Drawing.Color.Orange, m_sttrdg.Indice, m_stredgte.Indice)
    DisegnaTesto(dis, m_pc4(0) - vno * m_sttedg.Testo.Altezza, m_testen0, ang)
    DisegnaTesto(dis, m_pc4(2) - vno * m_sttedg.Testo.Altezza, m_testen1, ang)
    DisegnaTesto(dis, m_pc4(4) - vno * m_sttedg.Testo.Altezza, m_testen2, ang)

    'diagramma tensioni nei ferri
    ReDim m_punf(2 * pfd.nrofer_ec2 - 1)
    For i As Integer = 0 To pfd.nrofer_ec2 - 1
      G2d.ProiettaPuntoSuRetta(m_pc5(2), vno, New G2dPunto(pfd.zfer_ec2(i), pfd.yfer_ec2(i)), m_punf(2 * i))
      m_punf(2 * i + 1) = m_punf(2 * i) + van * (m_tfer(i) * m_sfer)
      If UsaFerro(pfd, i) Then
        dis.AggiungiSegmento(m_punf(2 * i), m_punf(2 * i + 1), String.Format("|pfd_tipo=dgferr|pfd_pfer={0}|", i), ColoreFerro(pfd, i), m_sttrfe.Indice)
        dis.AggiungiSegmento(m_punf(2 * i + 1) - vno * (0.5 * m_ingo * coe_labafe), m_punf(2 * i + 1) + vno * (0.5 * m_ingo * coe_labafe), String.Format("|pfd_tipo=dgferr|pfd_pfer={0}|", i), ColoreFerro(pfd, i), m_sttrfe.Indice)
      End If
    Next
    DisegnaTesto(dis, m_pc5(0) - vno * m_sttedg.Testo.Altezza, m_tesfer0, ang)
    DisegnaTesto(dis, m_pc5(2) - vno * m_sttedg.Testo.Altezza, m_tesfer1, ang)
    DisegnaTesto(dis, m_pc5(4) - vno * m_sttedg.Testo.Altezza, m_tesfer2, ang)
  End Sub

  Private Sub DisegnaTesto(dis As ICadDisegno, p As G2dPunto, tes As String, ang As Double)
    If String.IsNullOrEmpty(tes) Then Exit Sub
    dis.AggiungiTesto(p, tes, ang, G2d.Allineamento.Centrato, String.Empty, Drawing.Color.Black, m_sttedg.Indice)
  End Sub

  ''' <summary>
  '''   info sulle informazioni per il punto selezionato
  ''' </summary>
  Public Sub InfoPunto(ccad As CtrMiniCad, x As Int32, y As Int32, dpix As Int32)

    Dim pos As G2dPunto
    Dim si As String = String.Empty
    Dim sp As String = String.Empty
    Dim hs As String = String.Empty 'nessuno heading di riferimento

    ccad.CadRicercaInfo(x, y, dpix, hs, si, sp, pos)

    ' Positions found on the sheet must be turned into real coordinates before they are compared
    ' with the diagram geometry.
    pos = ccad.CadPuntoRealeDaFoglio(pos.x, pos.y) 'traduzione pos in sist. di coord. reale

    ' Only items tagged with pfd_tipo carry diagram information; anything else is ignored.
    If Not si.Contains("pfd_tipo") Then
      Exit Sub
    End If

    'determina il punto selezionato
    Dim tpr As String = String.Empty 'info-punto richiesto
    If Not MideVan03.FunzioniBanali.EstraiStringaDaTesto(si, "pfd_tipo", tpr, "=") Then Exit Sub

    'determina il punto richiesto
    Dim st As CadStileTesto
    ' The temporary text style is shared across calls, and its height is reset each time to follow
    ' the current section size.
    st = ccad.CadStili.StileTesto("PFDInfoTemporanee")
    If st Is Nothing Then
      st = ccad.CadStili.AggiungiStileTesto("PFDInfoTemporanee", m_ingo * coe_alteit, "Arial", False)
    End If
    st.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    st.Testo.Altezza = m_ingo * coe_alteit
    st.UsaBordo = False
    st.UsaRiempimentoTesto = False
    ccad.CadStili.AttivaStileTesto(st.Indice)

    Select Case tpr
      Case "dgtens"
        InfoPuntoTens(ccad, si, sp, pos, st.Testo.Altezza)
      Case "dgferr"
        InfoPuntoFerr(ccad, si, sp, pos, st.Testo.Altezza)
      Case Else
        'niente!
    End Select
  End Sub

  ''' <summary>
  '''   determina se il punto è interno ai punti di collegamento
  '''   (ovvero se sta nel rettangolo di riferimento per la costruzione)
  ''' </summary>
  Public Function PuntoInLimitiSezione(p As G2dPunto) As Boolean
    'dovrebbe tornare TRUE anche se il punto sta ESATTAMENTE sull'asse neutro
    Dim vetr As G2dVettore = New G2dVettore(m_pc0(0), m_pc2(0))
    Dim vetp As G2dVettore = New G2dVettore(m_pc0(0), p)

    ' The point is projected along the neutral axis. It is inside when that projection lies
    ' between 0 and the distance from m_pc0(0) to m_pc2(0), ends included.
    If vetp * m_dan.VersoreAsseNeutro < 0.0 Then
      Return False
    ElseIf vetp * m_dan.VersoreAsseNeutro > vetr.Modulo Then
      Return False
    End If

    Return True
  End Function

#End Region 'Proprieta' e metodi pubblici

#Region "Proprieta' e metodi privati"

  ''' <summary>
  '''   conversione fra contorno e materiale
  ''' </summary>
  Private Function UsaContorno(pfd As p_calsez.pfd_classePrincipale.PfdEc2, pcon As Integer) As Boolean
    ' The material name is cut at the first underscore, so options are keyed by its prefix; for
    ' example, "ABC_2" uses the options of "ABC".
    Dim s As String = pfd.desmat_ec2(pfd.punmaa_ec2(pcon))
    Dim i As Integer = s.IndexOf("_"c)
    If i >= 0 Then
      s = s.Substring(0, i)
    End If
    Dim op As OpzioniMateriale = OpzMat(s)
    ' A material without options is drawn, and it gets the default colour below.
    If op Is Nothing Then
      Return True
    End If
    Return op.DisegnaContorni
  End Function

  ''' <summary>
  '''   conversione fra ferro e materiale
  ''' </summary>
  Private Function UsaFerro(pfd As p_calsez.pfd_classePrincipale.PfdEc2, pfer As Integer) As Boolean
    Dim s As String = pfd.desmat_ec2(pfd.punmaf_ec2(pfer))
    Dim i As Integer = s.IndexOf("_"c)
    If i >= 0 Then
      s = s.Substring(0, i)
    End If
    Dim op As OpzioniMateriale = OpzMat(s)
    If op Is Nothing Then
      Return True
    End If
    Return op.DisegnaFerri
  End Function

  Private Function ColoreContorno(pfd As p_calsez.pfd_classePrincipale.PfdEc2, pcon As Integer) As Drawing.Color
    Dim s As String = pfd.desmat_ec2(pfd.punmaa_ec2(pcon))
    Dim i As Integer = s.IndexOf("_"c)
    If i >= 0 Then
      s = s.Substring(0, i)
    End If
    Dim op As OpzioniMateriale = OpzMat(s)
    If op Is Nothing Then
      Return Drawing.Color.Black
    End If
    Return op.ColoreContorni
  End Function

  Private Function ColoreFerro(pfd As p_calsez.pfd_classePrincipale.PfdEc2, pfer As Integer) As Drawing.Color
    Dim s As String = pfd.desmat_ec2(pfd.punmaf_ec2(pfer))
    Dim i As Integer = s.IndexOf("_"c)
    If i >= 0 Then
      s = s.Substring(0, i)
    End If
    Dim op As OpzioniMateriale = OpzMat(s)
    If op Is Nothing Then
      ' Without options, the bar colour is derived from the bar's material index.
      Return Col.Scala5(pfd.punmaf_ec2(pfer), False)
    End If
    Return op.ColoreFerri
  End Function



  ''' <summary>
  '''   calcola l'ingombro della sezione
  ''' </summary>
  Private Sub CalcolaIngombro(pfd As p_calsez.pfd_classePrincipale.PfdEc2)
    'calcola l'ingombro della sezione
    Dim alte As Double
    Dim larg As Double
    Dim ok As Boolean = EstPCalSez.CalcolaIngombro(pfd, False, m_pmed, larg, alte)
    If ok Then
      ' The larger of width and height sets all style sizes. The fallback of 1 keeps them non-zero
      ' when the extent cannot be computed.
      m_ingo = CSng(Math.Max(alte, larg))
    Else
      m_ingo = 1.0!
      m_pmed = G2dPunto.Zero
    End If

  End Sub

  ''' <summary>
  '''   preparazione degli stili
  ''' </summary>
  Private Sub PreparaStili(dis As ICadDisegno)
    'contorni
    m_sttrco = dis.Stili.StileTratto("PFDContorni")
    If m_sttrco Is Nothing Then
      m_sttrco = dis.Stili.AggiungiStileTratto("PFDContorni", m_ingo * coe_sptrco, False)
    End If
    m_sttrco.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_sttrco.Tratto.Spessore = m_ingo * coe_sptrco
    m_sttrco.UsaRiempimento = False
    m_strepi = dis.Stili.StileRetino("PFDContorniPieni")
    If m_strepi Is Nothing Then
      m_strepi = dis.Stili.AggiungiStileRetino("PFDContorniPieni", False)
    End If
    m_strepi.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_strepi.UsaRiempimento = True
    m_strepi.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
    m_strepi.Riempimento.MotivoColore = Drawing.Color.Black
    m_strepi.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.DiagonaleIndietro
    m_strevu = dis.Stili.StileRetino("PFDContorniVuoti")
    If m_strevu Is Nothing Then
      m_strevu = dis.Stili.AggiungiStileRetino("PFDContorniVuoti", False)
    End If
    m_strevu.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_strevu.UsaRiempimento = True
    m_strevu.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
    m_strevu.Riempimento.MotivoColore = Drawing.Color.Black
    m_strevu.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.CroceDiagonale

    'fori
    m_sttrfo = dis.Stili.StileTratto("PFDFori")
    If m_sttrfo Is Nothing Then
      m_sttrfo = dis.Stili.AggiungiStileTratto("PFDFori", m_ingo * coe_sptrfo, False)
    End If
    m_sttrfo.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_sttrfo.Tratto.Spessore = m_ingo * coe_sptrfo
    m_sttrfo.UsaRiempimento = True
    m_sttrfo.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
    m_sttrfo.Riempimento.Colore = Drawing.Color.Black
    m_strefo = dis.Stili.StileRetino("PFDFori")
    If m_strefo Is Nothing Then
      m_strefo = dis.Stili.AggiungiStileRetino("PFDFori", False)
    End If
    m_strefo.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_strefo.UsaRiempimento = True
    m_strefo.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
    m_strefo.Riempimento.Colore = Drawing.Color.Black

    'ferri
    m_sttrfe = dis.Stili.StileTratto("PFDFerri")
    If m_sttrfe Is Nothing Then
      m_sttrfe = dis.Stili.AggiungiStileTratto("PFDFerri", m_ingo * coe_sptrfe, False)
    End If
    m_sttrfe.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_sttrfe.Tratto.Spessore = m_ingo * coe_sptrfe
    m_sttrfe.UsaRiempimento = True
    m_sttrfe.Riempimento.Tipo = CadDatiTinta.TipoRetino.Colore
    m_sttrfe.Riempimento.Colore = Drawing.Color.Black
    m_strefe = dis.Stili.StileRetino("PFDFerri")
    If m_strefe Is Nothing Then
      m_strefe = dis.Stili.AggiungiStileRetino("PFDFerri", False)
    End If
    m_strefe.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_strefe.UsaRiempimento = False

    'tratti diagrammi
    m_sttrdg = dis.Stili.StileTratto("PFDDiagrammi")
    If m_sttrdg Is Nothing Then
      m_sttrdg = dis.Stili.AggiungiStileTratto("PFDDiagrammi", m_ingo * coe_sptrdg, False)
    End If
    m_sttrdg.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_sttrdg.Tratto.Spessore = m_ingo * coe_sptrdg
    m_sttrdg.UsaRiempimento = False
    m_stredgde = dis.Stili.StileRetino("PFDDiagrammiDefo")
    If m_stredgde Is Nothing Then
      m_stredgde = dis.Stili.AggiungiStileRetino("PFDDiagrammiDefo", False)
    End If
    m_stredgde.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_stredgde.UsaRiempimento = True
    m_stredgde.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
    m_stredgde.Riempimento.MotivoColore = System.Drawing.Color.LightGreen
    m_stredgde.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.Orizzontale
    m_stredgte = dis.Stili.StileRetino("PFDDiagrammiTens")
    If m_stredgte Is Nothing Then
      m_stredgte = dis.Stili.AggiungiStileRetino("PFDDiagrammiTens", False)
    End If
    m_stredgte.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_stredgte.UsaRiempimento = True
    m_stredgte.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
    m_stredgte.Riempimento.MotivoColore = Drawing.Color.Orange
    m_stredgte.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.Orizzontale
    m_stredgfe = dis.Stili.StileRetino("PFDDiagrammiFerr")
    If m_stredgfe Is Nothing Then
      m_stredgfe = dis.Stili.AggiungiStileRetino("PFDDiagrammiFerr", False)
    End If
    m_stredgfe.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_stredgfe.UsaRiempimento = True
    m_stredgfe.Riempimento.Tipo = CadDatiTinta.TipoRetino.Motivo
    m_stredgfe.Riempimento.MotivoColore = Drawing.Color.SlateBlue
    m_stredgfe.Riempimento.MotivoStile = CadDatiTinta.StileMotivo.Orizzontale
    m_sttedg = dis.Stili.StileTesto("PFDDiagrammi")
    If m_sttedg Is Nothing Then
      m_sttedg = dis.Stili.AggiungiStileTesto("PFDDiagrammi", m_ingo * coe_altedg, "Arial", False)
    End If
    m_sttedg.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_sttedg.Testo.Altezza = m_ingo * coe_altedg
    m_sttedg.UsaBordo = False
    m_sttedg.UsaRiempimentoTesto = False

    'tratti varie
    m_sttriv = dis.Stili.StileTratto("PFDIndicazioniVarie")
    If m_sttriv Is Nothing Then
      m_sttriv = dis.Stili.AggiungiStileTratto("PFDIndicazioniVarie", m_ingo * coe_sptriv, False)
    End If
    m_sttriv.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_sttriv.Tratto.Spessore = m_ingo * coe_sptriv
    m_sttriv.UsaRiempimento = False

    'tratti punti cardine
    m_sttrpc = dis.Stili.StileTratto("PFDPuntiCardine")
    If m_sttrpc Is Nothing Then
      m_sttrpc = dis.Stili.AggiungiStileTratto("PFDPuntiCardine", m_ingo * coe_sptrpc, False)
    End If
    m_sttrpc.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_sttrpc.Tratto.Spessore = m_ingo * coe_sptrpc
    m_sttrpc.UsaRiempimento = False

    'tratti asse neutro
    m_sttrac = dis.Stili.StileTratto("PFDAssiCollegamento")
    If m_sttrac Is Nothing Then
      m_sttrac = dis.Stili.AggiungiStileTratto("PFDAssiCollegamento", m_ingo * coe_sptrac, False)
    End If
    m_sttrac.DimensioniStile = Cad.DimensioniStile.DimensioniReali
    m_sttrac.Tratto.Spessore = m_ingo * coe_sptrac
    ' The first dash is m_ingo * 0.02 and the gaps and dashes after it are a quarter of that. For
    ' example, m_ingo = 1000 gives 20, 5, 5, 5.
    m_sttrac.Tratto.Tratteggio = New Single() {m_ingo * coe_lutrac, coe_dialar * m_ingo * coe_lutrac, coe_dialar * m_ingo * coe_lutrac, coe_dialar * m_ingo * coe_lutrac}
    m_sttrac.UsaRiempimento = False
  End Sub

  ''' <summary>
  '''   preparazione della geometria dei vari componenti
  ''' </summary>
  Private Sub PreparaGeometria(pfd As p_calsez.pfd_classePrincipale.PfdEc2, pdt As G2dPunto, ByRef caviridotti As Boolean)
    'preparazione poligoni contorno
    ReDim m_pol(pfd.nrocon_ec2 - 1)
    ' This is reset before any bars are scanned; it becomes True only if some drawn bar has an
    ' area factor below one.
    caviridotti = False
    For i As Integer = 0 To pfd.nrocon_ec2 - 1
      m_pol(i) = EstPCalSez.PoligonoContorno(pfd, i)
    Next

    'preparazione dati asse neutro
    If Not m_dan.Calcola(pfd) Then Exit Sub

    'calcola ed assegna i punti di collegamento
    m_diadis = m_ingo * coe_diadis
    m_dialar = m_ingo * coe_dialar
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeSin, m_dan.VersoreNormale, m_dan.VerticeInf, m_pc0(0))
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeSin, m_dan.VersoreNormale, m_dan.VerticeSup, m_pc0(1))
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes, m_dan.VersoreNormale, m_dan.VerticeInf, m_pc2(0))
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes, m_dan.VersoreNormale, m_dan.VerticeSup, m_pc2(1))
    ' A cut point outside the band between m_pc0 and m_pc2 falls back to the section mid point.
    If Not PuntoInLimitiSezione(pdt) Then
      pdt = m_pmed
    End If
    G2d.ProiettaPuntoSuRetta(pdt, m_dan.VersoreNormale, m_dan.VerticeInf, m_pc1(0))
    G2d.ProiettaPuntoSuRetta(pdt, m_dan.VersoreNormale, m_dan.VerticeSup, m_pc1(1))
    ' The diagrams stand to the right of the section, each one wide and separated by the gap. With
    ' m_ingo = 1000 the gap is 50 and the width 250, so the strain diagram spans 50..300, the
    ' stress diagram 350..600 and the bar diagram 650..900.
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * m_diadis, m_dan.VersoreNormale, m_dan.VerticeInf, m_pc3(0))
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * m_diadis, m_dan.VersoreNormale, m_dan.VerticeSup, m_pc3(1))
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (m_diadis + m_dialar), m_dan.VersoreNormale, m_dan.VerticeInf, m_pc3(4))
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (m_diadis + m_dialar), m_dan.VersoreNormale, m_dan.VerticeSup, m_pc3(5))
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (2 * m_diadis + m_dialar), m_dan.VersoreNormale, m_dan.VerticeInf, m_pc4(0))
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (2 * m_diadis + m_dialar), m_dan.VersoreNormale, m_dan.VerticeSup, m_pc4(1))
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (2 * m_diadis + 2 * m_dialar), m_dan.VersoreNormale, m_dan.VerticeInf, m_pc4(4))
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (2 * m_diadis + 2 * m_dialar), m_dan.VersoreNormale, m_dan.VerticeSup, m_pc4(5))
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (3 * m_diadis + 2 * m_dialar), m_dan.VersoreNormale, m_dan.VerticeInf, m_pc5(0))
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (3 * m_diadis + 2 * m_dialar), m_dan.VersoreNormale, m_dan.VerticeSup, m_pc5(1))
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (3 * m_diadis + 3 * m_dialar), m_dan.VersoreNormale, m_dan.VerticeInf, m_pc5(4))
    G2d.ProiettaPuntoSuRetta(m_dan.VerticeDes + m_dan.VersoreAsseNeutro * (3 * m_diadis + 3 * m_dialar), m_dan.VersoreNormale, m_dan.VerticeSup, m_pc5(5))

    'calcola e prepara le grandezze per il diagr. deform.
    m_tesdef0 = String.Empty
    m_tesdef1 = String.Empty
    m_sdef = 0
    ' Zero strain would give a division by zero, so the scale is left at 0 and the zero line is
    ' placed at mid-width.
    If m_dan.StatoDefoSezione = Sdc.StatoDefoSezione.Nulla Then
      'situazione 2/0=infinito
      m_sdef = 0.0
      m_pc3(2) = G2d.PuntoMedio(m_pc3(0), m_pc3(4), 0.5)
      m_pc3(3) = G2d.PuntoMedio(m_pc3(1), m_pc3(5), 0.5)
      m_tesdef0 = "0.0"
      m_tesdef1 = "0.0"
    Else
      If m_dan.StatoDefoSezione = Sdc.StatoDefoSezione.Tutta_Tesa Then
        'deformazione sup. nulla (penultimo diagramma, a sinistra)
        m_sdef = m_dialar / m_dan.DefoMaxSezione
        m_pc3(2) = m_pc3(0)
        m_pc3(3) = m_pc3(1)
      ElseIf m_dan.StatoDefoSezione = Sdc.StatoDefoSezione.Tutta_Compressa Then
        'deformazione infer. nulla (penultimo diagramma, a destra)
        m_sdef = -m_dialar / m_dan.DefoMinSezione
        m_pc3(2) = m_pc3(4)
        m_pc3(3) = m_pc3(5)
      Else
        m_sdef = m_dialar / (m_dan.DefoMaxSezione - m_dan.DefoMinSezione)
        ' Offset of the zero line from the left edge is width * min / (min - max). For example,
        ' min = -0.002, max = 0.003 and width 250 give 250 * 0.002 / 0.005 = 100 from m_pc3(0).
        m_pc3(2) = m_pc3(0) + m_dan.VersoreAsseNeutro * m_dialar * m_dan.DefoMinSezione / (m_dan.DefoMinSezione - m_dan.DefoMaxSezione)
        m_pc3(3) = m_pc3(1) + m_dan.VersoreAsseNeutro * m_dialar * m_dan.DefoMinSezione / (m_dan.DefoMinSezione - m_dan.DefoMaxSezione)

        'assegna il punto dell'asse neutro
        G2d.ProiettaPuntoSuRetta(m_pc0(0), m_dan.VersoreNormale, m_dan.PuntoAsseNeutro, m_pan(0))
        G2d.ProiettaPuntoSuRetta(m_pc5(4), m_dan.VersoreNormale, m_dan.PuntoAsseNeutro, m_pan(1))
      End If
      ' Strain is shown as a percentage with two decimals; for example, 0.0035 becomes "0.35%".
      m_tesdef0 = String.Format("{0:N2}%", m_dan.DefoInf * 100)
      m_tesdef1 = String.Format("{0:N2}%", m_dan.DefoSup * 100)
    End If

    'determinazione dei punti di intersezione fra asse di collegamento e sezione della trave
    m_ip = New G2dInsPunti
    For i As Integer = 0 To pfd.nrocon_ec2 - 1
      m_pol(i).Interseca(pdt, m_dan.VersoreNormale, m_ip, False)
    Next
    ' Intersections are sorted along the normal with repeated points removed, so the gaps below
    ' are measured between neighbours in order.
    m_ip.OrdinaDirezioneCres(m_dan.VersoreNormale)
    m_ip.EliminaConsecutiviUguali()

    'calcola e preparazione diag. tens.
    m_diadp0 = (m_ingo * coe_diadp0)
    m_diadp1 = (m_ingo * coe_diadp1)
    m_pten = New G2dInsPunti
    ' The stress line starts and ends on the m_pc1 pair, the ends of the cut line.
    m_pten.Aggiungi(m_pc1(0))
    Dim d As Double
    Dim e As Double
    For i As Integer = 0 To m_ip.Numero - 1
      'prendi da sotto
      d = m_diadp0
      If i > 0 Then
        'non è il primo ... esiste il precedente
        d = Math.Sqrt(G2d.DistanzaPuntoPunto2(m_ip.Punto(i - 1), m_ip.Punto(i)))
      Else
        'è il primo
        d = Math.Sqrt(G2d.DistanzaPuntoPunto2(m_pc1(0), m_ip.Punto(i)))
      End If
      ' A point just below the intersection is added only when the gap is more than three offsets
      ' wide. This samples each side of a material boundary without crowding points.
      If d > 3 * m_diadp0 Then
        m_pten.Aggiungi(m_ip.Punto(i) - m_dan.VersoreNormale * m_diadp0)
      End If

      'prendi da sopra
      e = m_diadp0
      If i < m_ip.Numero - 1 Then
        'non è l'ultimo ... esiste il successivo
        e = Math.Sqrt(G2d.DistanzaPuntoPunto2(m_ip.Punto(i), m_ip.Punto(i + 1)))
      Else
        'è l'ultimo
        e = Math.Sqrt(G2d.DistanzaPuntoPunto2(m_ip.Punto(i), m_pc1(1)))
      End If
      ' A point just above the intersection is added under the same rule as the point below.
      If e > 3 * m_diadp0 Then
        m_pten.Aggiungi(m_ip.Punto(i) + m_dan.VersoreNormale * m_diadp0)
      End If
    Next

    m_pten.Aggiungi(m_pc1(1))
    ' This is called after all fixed points are added, and m_tens is sized from the count it
    ' leaves. Adding points later would break the index match.
    m_pten.DistanzaMax(m_diadp1)
    m_tensmin = 0.0
    m_tensmax = 0.0
    ' m_tens(i) is the stress at m_pten.Punto(i). A point that lies in no contour keeps the zero
    ' given by ReDim.
    ReDim m_tens(m_pten.Numero - 1)
    Dim ok As Boolean
    Dim defogr As Double
    Dim ias As Integer
    For i As Integer = 0 To m_pten.Numero - 1
      'cerca in quale poligono si trova il punto
      For j As Integer = 0 To pfd.nrocon_ec2 - 1
        ' Only the first contour that contains the point is used, because every branch leaves the
        ' loop.
        If m_pol(j).Contiene(m_pten.Punto(i)) Then
          ' A material whose outlines are switched off contributes zero, so it does not set the
          ' diagram scale.
          If Not UsaContorno(pfd, j) Then
            m_tens(i) = 0 'per consentire la corretta individuazione delle tensioni nei varii punti
            Exit For
          End If
          'non è detto che esso sia antiorario (v. fori)
          ok = m_pol(j).Antiorario
          ' A counterclockwise contour gives zero stress at the point; the comment above ties
          ' orientation to holes.
          If ok Then
            'il poligono è antiorario ...
            m_tens(i) = 0
            Exit For
          End If
          ' Strain is evaluated at the point for contour j, and stress comes from that contour's
          ' material index.
          defogr = pfd.Ec2_epsela_(j, m_pten.Punto(i).x, m_pten.Punto(i).y)
          ias = pfd.punmaa_ec2(j)
          m_tens(i) = pfd.Utl_SigmaMateriale_(defogr, ias)
          Exit For
        End If
      Next

      ' Min and max are seeded from the first point; the same rule is used below for the bar
      ' stresses.
      If i = 0 Then
        m_tensmin = m_tens(i)
        m_tensmax = m_tens(i)
      Else
        m_tensmin = Math.Min(m_tensmin, m_tens(i))
        m_tensmax = Math.Max(m_tensmax, m_tens(i))
      End If
    Next
    m_testen0 = String.Empty
    m_testen1 = String.Empty
    m_testen2 = String.Empty
    m_sten = 0.0
    ' Both extremes within TENS_NULLA mean nothing is drawn to scale. The scale stays 0 and the
    ' zero line sits at mid-width.
    If Math.Abs(m_tensmin) <= TENS_NULLA AndAlso Math.Abs(m_tensmax) <= TENS_NULLA Then
      'situazione 0/0
      m_sten = 0.0
      m_pc4(2) = G2d.PuntoMedio(m_pc4(0), m_pc4(4), 0.5)
      m_pc4(3) = G2d.PuntoMedio(m_pc4(1), m_pc4(5), 0.5)
      m_testen1 = "0.0"
    Else
      'le condizioni sono: (tn=tens. min, tx=tens. max)
      '    I.  tn>=0 and tx>0
      '    II. tn<0 and tx<=0
      '    III.tn<0 and tx>0
      m_testen0 = String.Format("{0:N2}", m_tensmin)
      m_testen2 = String.Format("{0:N2}", m_tensmax)
      ' In every non-zero case the scale comes out positive, so the callers' test on scale <= 0
      ' picks out only the zero case.
      If m_tensmin >= 0.0 AndAlso m_tensmax > 0.0 Then
        'condizione I, pc2=pc5 ed asse neutro corrispondente
        m_sten = m_dialar / m_tensmax
        m_pc4(2) = m_pc4(0)
        m_pc4(3) = m_pc4(1)
      ElseIf m_tensmin < 0.0 AndAlso m_tensmax <= 0.0 Then
        'condizione II, "inverti" pc2 e pc5
        m_sten = -m_dialar / m_tensmin
        m_pc4(2) = m_pc4(4)
        m_pc4(3) = m_pc4(5)
      Else
        'condizione III
        m_sten = m_dialar / (m_tensmax - m_tensmin)
        m_pc4(2) = m_pc4(0) + m_dan.VersoreAsseNeutro * m_dialar * m_tensmin / (m_tensmin - m_tensmax)
        m_pc4(3) = m_pc4(1) + m_dan.VersoreAsseNeutro * m_dialar * m_tensmin / (m_tensmin - m_tensmax)
        m_testen1 = "0.0"
      End If
    End If
    'calcolo delle tensioni sui ferri
    Dim feri As Double
    m_fermin = 0.0
    m_fermax = 0.0
    ' With no bars the array is empty, min and max stay 0, and the zero case below applies.
    ReDim m_tfer(pfd.nrofer_ec2 - 1)
    For i As Integer = 0 To pfd.nrofer_ec2 - 1
      ' A bar whose material is hidden counts as zero stress, so it does not affect the min/max or
      ' the scale.
      If UsaFerro(pfd, i) Then
        feri = Pino.pfd_riduzioneareacavi_(i)
        m_tfer(i) = pfd.utl_sigmaFerro_(i) * feri
        ' The small tolerance keeps a factor that equals one within rounding from flagging the
        ' cables as reduced.
        If feri < 1 - NULLO_generico Then
          caviridotti = True
        End If
      Else
        m_tfer(i) = 0
      End If
      ' Min and max are seeded from the first value so that they do not start from an arbitrary
      ' zero.
      If i = 0 Then
        m_fermin = m_tfer(i)
        m_fermax = m_tfer(i)
      Else
        m_fermin = Math.Min(m_tfer(i), m_fermin)
        m_fermax = Math.Max(m_fermax, m_tfer(i))
      End If
    Next
    m_tesfer0 = String.Empty
    m_tesfer1 = String.Empty
    m_tesfer2 = String.Empty
    m_sfer = 0.0
    If Math.Abs(m_fermin) <= TENS_NULLA AndAlso Math.Abs(m_fermax) <= TENS_NULLA Then
      'situazione 0/0
      m_sfer = 0.0
      m_pc5(2) = G2d.PuntoMedio(m_pc5(0), m_pc5(4), 0.5)
      m_pc5(3) = G2d.PuntoMedio(m_pc5(1), m_pc5(5), 0.5)
      m_tesfer1 = "0.0"
    ElseIf m_fermin >= 0.0 AndAlso m_fermax > 0.0 Then
      'situazione I
      m_tesfer0 = "0.0"
      m_tesfer2 = String.Format("{0:N2}", m_fermax)
      m_sfer = m_dialar / m_fermax
      m_pc5(2) = m_pc5(0)
      m_pc5(3) = m_pc5(1)
    ElseIf m_fermin < 0.0 AndAlso m_fermax <= 0.0 Then
      'situazione II
      m_tesfer0 = String.Format("{0:N2}", m_fermin)
      m_tesfer2 = "0.0"
      m_sfer = -m_dialar / m_fermin
      m_pc5(2) = m_pc5(4)
      m_pc5(3) = m_pc5(5)
    Else
      'situazione III
      m_tesfer0 = String.Format("{0:N2}", m_fermin)
      m_tesfer2 = String.Format("{0:N2}", m_fermax)
      m_sfer = m_dialar / (m_fermax - m_fermin)
      m_pc5(2) = m_pc5(0) + m_dan.VersoreAsseNeutro * m_dialar * m_fermin / (m_fermin - m_fermax)
      m_pc5(3) = m_pc5(1) + m_dan.VersoreAsseNeutro * m_dialar * m_fermin / (m_fermin - m_fermax)
      m_tesfer1 = "0.0"
    End If

  End Sub

  ''' <summary>
  '''   info sulle informazioni per il punto selezionato
  ''' </summary>
  Private Sub InfoPuntoTens(ccad As CtrMiniCad, si As String, sp As String, pr As G2dPunto, alt As Single)

    ' A zero scale means the diagram is empty or not yet prepared, so no label is added.
    If m_sten <= 0.0 Then Exit Sub

    Dim ptens As G2dPunto
    Dim tens As Double

    If Not CercaTensione(pr, ptens, tens) Then Exit Sub

    'inserisce il valore
    Dim svalo As String = String.Format("{0:N2}", tens)
    ' Negative values are placed half a text height back along the neutral axis, left aligned.
    ' Positive values are placed forward, right aligned, so the text starts at the point.
    If tens < 0.0 Then
      Dim si1 As G2dVettore = New G2dVettore(m_dan.VersoreAsseNeutro, -1 / 2 * alt)
      ccad.CadAggiungiTesto(pr.Traslato(si1), svalo, m_dan.AngoloAsseNeutroRad, G2d.Allineamento.CentroSinistra, String.Empty, Drawing.Color.Black)
    Else
      Dim si1 As G2dVettore = New G2dVettore(m_dan.VersoreAsseNeutro, 1 / 2 * alt)
      ccad.CadAggiungiTesto(pr.Traslato(si1), svalo, m_dan.AngoloAsseNeutroRad, G2d.Allineamento.CentroDestra, String.Empty, Drawing.Color.Black)
    End If
  End Sub

  ''' <summary>
  '''   info sulle informazioni per il punto selezionato
  ''' </summary>
  Private Sub InfoPuntoFerr(ccad As CtrMiniCad, si As String, sp As String, pr As G2dPunto, alt As Single)

    ' No label is added for an empty bar diagram.
    If m_sfer <= 0.0 Then Exit Sub

    Dim ipfer As Integer

    Dim sind As String = String.Empty
    If Not MideVan03.FunzioniBanali.EstraiStringaDaTesto(si, "pfd_pfer", sind, "=") Then Exit Sub

    ipfer = -1
    Try
      ipfer = Integer.Parse(sind)
    Catch ex As Exception
      Exit Sub
    End Try

    ' Indices outside the bar array are ignored, so a stale tag cannot read past it.
    If ipfer < 0 Then Exit Sub
    If ipfer > m_tfer.Length - 1 Then Exit Sub

    ' Bar points are stored in pairs, two entries per bar, and the second of the pair is used as
    ' the label anchor.
    pr = m_punf(2 * ipfer + 1)

    'inserisce il valore
    Dim svalo As String = String.Format("{0:N2}", m_tfer(ipfer))
    If m_tfer(ipfer) < 0.0 Then
      Dim si1 As G2dVettore = New G2dVettore(m_dan.VersoreAsseNeutro, -1 / 2 * alt)
      ccad.CadAggiungiTesto(pr.Traslato(si1), svalo, m_dan.AngoloAsseNeutroRad, G2d.Allineamento.CentroSinistra, String.Empty, Drawing.Color.Black)
    Else
      Dim si1 As G2dVettore = New G2dVettore(m_dan.VersoreAsseNeutro, 1 / 2 * alt)
      ccad.CadAggiungiTesto(pr.Traslato(si1), svalo, m_dan.AngoloAsseNeutroRad, G2d.Allineamento.CentroDestra, String.Empty, Drawing.Color.Black)
    End If
  End Sub

  ''' <summary>
  '''   determina il punto di info sulla tensione
  ''' </summary>
  Private Function CercaTensione(pr As G2dPunto, ByRef ptens As G2dPunto, ByRef tens As Double) As Boolean
    ptens = G2dPunto.Zero
    tens = 0.0

    If m_polt Is Nothing Then Return False

    Dim ivert As Integer = -1

    Dim dnull As Double = 0.0
    m_polt.VerticeVicino(pr, ivert, dnull)

    If ivert < 0 Then Return False

    ptens = m_polt.Vertice(ivert)

    ' The stress polyline has one extra vertex at each end beyond m_tens, so vertex k maps to
    ' m_tens(k - 1) and the two end vertices report zero.
    If ivert < 1 OrElse ivert > m_polt.NumVertici - 2 Then
      tens = 0.0
    Else
      tens = m_tens(ivert - 1)
    End If

    Return True
  End Function

#End Region 'Proprieta' e metodi privati

End Class 'DisegnaPfd
